' Posts an inventory correction for one article. The counted quantity in txtumbMenge is compared
' with the free stock already booked for the article in the chosen warehouse, and the difference
' is booked in or out. For the EPOS import type, the batch text in txtumbLagerVon is first split
' into a location, two location parts and an order number, which are later passed to
' eBayLagerortsetzen and Lagerortsetzen. Batch articles are corrected per batch using FK_SerienNr
' sums; articles without batches use the value GetLagerbestand returns. Every path past the input
' parsing saves the collected log to a timestamped file, resets it and calls Verwerfen.
Imports System.Math
Imports System.Drawing.Printing
Imports RestSharp
Imports System.Data.SqlClient

Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the correction button. It returns early, with er set and without saving the log or
    ''' calling Verwerfen, only when the EPOS batch text has the wrong format.
    ''' </summary>
    Private Sub btnKorrektur_Click(sender As Object, e As EventArgs) Handles btnKorrektur.Click

        Dim LagerLoS = ""
        Dim LagerLoT = ""
        Dim Lagerort = ""
        Dim LagerBestellnummer = ""
        ' Parsing of the batch text is skipped entirely when the setting chkLagerInventurCharge0
        ' reads true, so LagerLoS, LagerLoT, Lagerort and LagerBestellnummer stay empty.
        If Not CBool(rw.Read("chkLagerInventurCharge0", False, "")) Then
            Select Case selectedProfile.DatensammlerimportTyp
                Case = Importtyp.EPOS
                    ' EPOS input must contain a semicolon. For example, "A12;3|4;B77" gives
                    ' Lagerort "A12", LagerLoS "3", LagerLoT "4" and LagerBestellnummer "B77". The
                    ' text box is then cut back to "A12", so later queries use only the location
                    ' as the batch number.
                    If txtumbLagerVon.Text.Contains(";") Then
                        Dim t As String() = Split(txtumbLagerVon.Text, ";")
                        'store the location, EPOS: Location
                        Lagerort = t(0).Trim
                        txtumbLagerVon.Text = Lagerort
                        If t.Count > 1 Then
                            ' A second part without a pipe is rejected, so "A12;" also fails here
                            ' because its second part is empty.
                            If t(1).Contains("|") Then
                                LagerLoS = Split(t(1), "|")(0).Trim
                                LagerLoT = Split(t(1), "|")(1).Trim
                            Else
                                AddLogLager("Artikel " & txtumbArtikel.Text & " '" & Join(t, ";") & "': Wert liegt im falschen Format vor", "", frmMain.LogIcons.Error)
                                er = True
                                Exit Sub
                            End If
                        End If
                        ' A third part is optional and becomes the order number untrimmed; any
                        ' parts after it are ignored.
                        If t.Count > 2 Then
                            LagerBestellnummer = t(2)
                        End If
                    Else
                        ' Input without a semicolon is rejected the same way, and the text box is
                        ' left unchanged.
                        AddLogLager("Artikel " & txtumbArtikel.Text & " '" & txtumbLagerVon.Text & "': Wert liegt im falschen Format vor", "", frmMain.LogIcons.Error)
                        er = True
                        Exit Sub
                    End If
                Case Else
                    ' For other import types, the whole text box becomes LagerLoT, but only when
                    ' both profile flags are set.
                    If selectedProfile.mitCharge_im_Lagerort And selectedProfile.mitCharge_in_Lagerort Then
                        LagerLoT = txtumbLagerVon.Text
                    End If
            End Select
        End If

        ' A non-numeric quantity skips all lookups and bookings but still saves and resets the log
        ' below.
        If IsNumeric(txtumbMenge.Text) Then
            ' Newlines are stripped and single quotes doubled before the article text is embedded.
            ' The same entry can match either an ArtikelNr or a barcode mapped through FK_Barcode
            ' to SheetNr. Later queries repeat this lookup as a subquery.
            Dim row As DataRow = lc.GetRow("SELECT SheetNr, ArtikelNr, bStatus_lager, fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "')")

            If row IsNot Nothing Then
                ' With ArtikelzuLagerartikel set, an article that is not yet a stock article is
                ' switched on in FK_Artikel. The local row is updated too, so the branch checks
                ' below see the new flag without re-reading.
                If row.Item("bStatus_lager") = 0 AndAlso selectedProfile.ArtikelzuLagerartikel Then
                    lc.ExecuteNonQuery("UPDATE FK_Artikel SET bStatus_lager = 1 WHERE SheetNr = " & row.Item("SheetNr"))
                    AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' Lager aktiviert", "", frmMain.LogIcons.Success)
                    row.Item("bStatus_lager") = 1
                End If
                ' Convert2Charge receives the ArtikelNr and the profile's batch designation.
                ' fSerienChargenNr is then set to 1 locally for the same reason as above.
                If row.Item("fSerienChargenNr") = 0 AndAlso selectedProfile.ArtikelzuCharge Then
                    lw.Convert2Charge(row.Item("ArtikelNr"), selectedProfile.ArtikelzuChargeChargenbezeichnung)
                    row.Item("fSerienChargenNr") = 1
                End If

                ' Dots become commas before CDbl, which parses with the current culture. Under a
                ' comma-decimal culture, "2.5" and "2,5" both give 2.5.
                Dim curruebergabe As Double = CDbl(txtumbMenge.Text.Replace(".", ","))

                ' Negative counts are only logged. Zero is accepted and treated like any other
                ' counted quantity.
                If curruebergabe >= 0 Then
                    If row IsNot Nothing Then
                        ' Three cases follow: a batch article with a batch text, a stock article
                        ' without batches, and a batch article with an empty batch text. Anything
                        ' else is logged as not a stock article.
                        If row.Item("bStatus_lager") = 1 And row.Item("fSerienChargenNr") = 1 And Not String.IsNullOrEmpty(txtumbLagerVon.Text) Then

                            Dim currlex As Double
                            ' When Specialcode contains 1008 or 1012, the entered text is used as
                            ' the exact serial number. The sum covers only rows of the selected
                            ' warehouse with positive dftMengeFrei.
                            If selectedProfile.Specialcode.Contains("1008") Or selectedProfile.Specialcode.Contains("1012") Then
                                currlex = CDbl(lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND dftMengeFrei > 0 AND szSerienNr = '" & txtumbLagerVon.Text.Replace("'", "''") & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))"))
                            Else
                                ' Otherwise the entered text is treated as a prefix. A serial
                                ' starting with the text followed by # is looked up first, so
                                ' "4711" can find "4711#2". A found serial replaces the text box
                                ' content, so all later bookings use the full serial.
                                Dim newnr As String = lc.GetValue("SELECT szSerienNr FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND szSerienNr LIKE '" & txtumbLagerVon.Text.Replace("'", "''") & "#%' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")
                                If Not String.IsNullOrEmpty(newnr) Then
                                    txtumbLagerVon.Text = newnr
                                Else
                                    ' If no prefixed serial exists, an exact match is tried. When
                                    ' neither exists, the text box keeps the typed value.
                                    newnr = lc.GetValue("SELECT szSerienNr FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND szSerienNr = '" & txtumbLagerVon.Text.Replace("'", "''") & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")
                                    If Not String.IsNullOrEmpty(newnr) Then
                                        txtumbLagerVon.Text = newnr
                                    End If
                                End If

                                ' currlex is the free quantity of this one batch in the selected
                                ' warehouse, not the article total.
                                currlex = CDbl(lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND dftMengeFrei > 0 AND szSerienNr = '" & txtumbLagerVon.Text.Replace("'", "''") & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))"))
                            End If
                            AddLogLager("Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & " Artikelmenge im Lexware " & currlex & ", neuer Wert " & curruebergabe, "", frmMain.LogIcons.Info)
                            ' Equal quantities skip the booking but still call eBayLagerortsetzen
                            ' and refresh the stock in the Else branch below.
                            If currlex <> curruebergabe Then
                                AddLogLager("Korrektur für Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & " wird durchgeführt", "", frmMain.LogIcons.Info)
                                ' Example: counted 12 and the batch holds 9, so 3 goes to
                                ' Chargenzubuchungmanuell with today's date as yyMMdd text.
                                If curruebergabe - currlex > 0 Then
                                    ' On every batch path, GetLagerbestand is called first, then
                                    ' the row passes through FixRow and its flags are rechecked
                                    ' before anything is booked.
                                    frmMain.GetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))
                                    If row IsNot Nothing Then
                                        row = FixRow(row)
                                        If row.Item("bStatus_lager") = 1 And row.Item("fSerienChargenNr") = 1 Then
                                            lw.Chargenzubuchungmanuell(row.Item("SheetNr"), txtumbLagerVon.Text, Now.ToString("yyMMdd"), curruebergabe - currlex, "", True, cmbLagerLxLager.SelectedItem("lId"))
                                            ' SetLagerbestand receives the sum of dftMengeFrei
                                            ' over all batches of the article in this warehouse.
                                            ' The stored stock is therefore the article total, not
                                            ' just the corrected batch.
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))

                                            ' Lagerbuchung is given the signed difference (here
                                            ' +3) and a text naming the batch and the correction
                                            ' amount.
                                            lw.Lagerbuchung(row.Item("ArtikelNr"), curruebergabe - currlex, Now, "Inventurbuchung Korrektur Einbuchung " & txtumbLagerVon.Text & ", Korrekturmenge " & curruebergabe - currlex, False, txtumbLagerVon.Text, cmbLagerLxLager.SelectedItem("lId"))

                                            ' eBayLagerortsetzen receives the full counted
                                            ' quantity, not the difference, together with the
                                            ' parsed location parts and order number.
                                            lw.eBayLagerortsetzen(row.Item("ArtikelNr"), row.Item("SheetNr"), txtumbLagerVon.Text, curruebergabe, LagerLoS, LagerLoT, LagerBestellnummer)
                                        Else
                                            AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' ist kein Lagerartikel mit Charge", "", frmMain.LogIcons.Error)
                                        End If
                                    Else
                                        AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' wurde nicht gefunden", "", frmMain.LogIcons.Error)
                                    End If
                                ElseIf curruebergabe - currlex < 0 Then
                                    ' Example: counted 5 and the batch holds 9, so
                                    ' Chargenabbuchungmanuell receives the positive amount 4.
                                    frmMain.GetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))
                                    If row IsNot Nothing Then
                                        row = FixRow(row)
                                        If row.Item("bStatus_lager") = 1 And row.Item("fSerienChargenNr") = 1 Then
                                            lw.Chargenabbuchungmanuell(row.Item("SheetNr"), txtumbLagerVon.Text, currlex - curruebergabe, False, cmbLagerLxLager.SelectedItem("lId"))
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))

                                            ' Lagerbuchung receives the signed value -4, while its
                                            ' text shows the positive amount 4.
                                            lw.Lagerbuchung(row.Item("ArtikelNr"), curruebergabe - currlex, Now, "Inventurbuchung Korrektur Ausbuchung aus Lager " & txtumbLagerVon.Text & ", Korrekturmenge " & currlex - curruebergabe, False, txtumbLagerVon.Text, cmbLagerLxLager.SelectedItem("lId"))
                                        Else
                                            AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' ist kein Lagerartikel mit Charge", "", frmMain.LogIcons.Error)
                                        End If
                                    Else
                                        AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' wurde nicht gefunden", "", frmMain.LogIcons.Error)
                                    End If
                                Else
                                    frmMain.GetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))
                                    If row IsNot Nothing Then
                                        row = FixRow(row)
                                        If row.Item("bStatus_lager") = 1 And row.Item("fSerienChargenNr") = 1 Then
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))
                                        Else
                                            AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' ist kein Lagerartikel mit Charge", "", frmMain.LogIcons.Error)
                                        End If
                                    Else
                                        AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' wurde nicht gefunden", "", frmMain.LogIcons.Error)
                                    End If
                                End If
                            Else
                                ' With no difference, only eBayLagerortsetzen and the total-stock
                                ' refresh run, and only if the rechecked flags still mark a batch
                                ' article.
                                frmMain.GetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))
                                If row IsNot Nothing Then
                                    row = FixRow(row)
                                    If row.Item("bStatus_lager") = 1 And row.Item("fSerienChargenNr") = 1 Then
                                        lw.eBayLagerortsetzen(row.Item("ArtikelNr"), row.Item("SheetNr"), txtumbLagerVon.Text, curruebergabe, LagerLoS, LagerLoT, LagerBestellnummer)
                                        frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))
                                    Else
                                        AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' ist kein Lagerartikel mit Charge", "", frmMain.LogIcons.Error)
                                    End If
                                Else
                                    AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' wurde nicht gefunden", "", frmMain.LogIcons.Error)
                                End If
                                ' This message is logged after either outcome of the check above.
                                AddLogLager("eine Korrektur für Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & " ist nicht notwendig", "", frmMain.LogIcons.Success)
                            End If
                        ElseIf row.Item("bStatus_lager") = 1 And row.Item("fSerienChargenNr") = 0 Then
                            ' For stock articles without batches, the value GetLagerbestand
                            ' returns serves as the current stock.
                            Dim currlex As Double = frmMain.GetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), "ArtikelNr", "szHauptbarcode", cmbLagerLxLager.SelectedItem("lId"))
                            ' Example: counted 7 with stock 10 gives correctur -3, which
                            ' Lagerbuchung books as -3.
                            Dim correctur As Double = curruebergabe - currlex

                            If correctur > 0 Then
                                AddLogLager("eine Korrektur für Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & " von " & correctur & " ist notwendig", "", frmMain.LogIcons.Info)
                                ' Here the batch argument is empty and the flag argument is True,
                                ' whereas the batch path passes the batch text and False.
                                lw.Lagerbuchung(row.Item("ArtikelNr"), CDbl(correctur), Now, "Inventurbuchung Korrektur Einbuchung, Korrekturmenge " & correctur, True, "", cmbLagerLxLager.SelectedItem("lId"))

                                ' After any correction, and also when none is needed,
                                ' Lagerortsetzen receives LagerLoT. eBayLagerortsetzen receives an
                                ' empty batch and the counted quantity.
                                lw.Lagerortsetzen(row.Item("ArtikelNr"), row.Item("SheetNr"), LagerLoT, cmbLagerLxLager.SelectedItem("lId"))
                                lw.eBayLagerortsetzen(row.Item("ArtikelNr"), row.Item("SheetNr"), "", curruebergabe, LagerLoS, LagerLoT, LagerBestellnummer)
                            End If
                            If correctur < 0 Then
                                AddLogLager("eine Korrektur für Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & " von " & correctur & " ist notwendig", "", frmMain.LogIcons.Info)
                                lw.Lagerbuchung(row.Item("ArtikelNr"), CDbl(correctur), Now, "Inventurbuchung Korrektur Ausbuchung, Korrekturmenge " & correctur, True, "", cmbLagerLxLager.SelectedItem("lId"))

                                lw.Lagerortsetzen(row.Item("ArtikelNr"), row.Item("SheetNr"), LagerLoT, cmbLagerLxLager.SelectedItem("lId"))
                                lw.eBayLagerortsetzen(row.Item("ArtikelNr"), row.Item("SheetNr"), "", curruebergabe, LagerLoS, LagerLoT, LagerBestellnummer)
                            End If
                            If correctur = 0 Then
                                AddLogLager("eine Korrektur für Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & " ist nicht notwendig", "", frmMain.LogIcons.Success)
                                lw.Lagerortsetzen(row.Item("ArtikelNr"), row.Item("SheetNr"), LagerLoT, cmbLagerLxLager.SelectedItem("lId"))
                                lw.eBayLagerortsetzen(row.Item("ArtikelNr"), row.Item("SheetNr"), "", curruebergabe, LagerLoS, LagerLoT, LagerBestellnummer)
                            End If
                        ElseIf (row.Item("bStatus_lager") = 1 And row.Item("fSerienChargenNr") = 1 And String.IsNullOrEmpty(txtumbLagerVon.Text)) Then
                            ' A batch article with an empty batch text is refused before any query
                            ' against FK_SerienNr.
                            AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "', Charge darf nicht leer sein", "", frmMain.LogIcons.Error)
                        Else
                            AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' ist kein Lagerartikel", "", frmMain.LogIcons.Error)
                        End If
                    Else
                        AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' wurde in der Lexware Warenwirtschaft nicht gefunden", "", frmMain.LogIcons.Error)
                    End If
                Else
                    AddLogLager("Mengenangabe Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' fehlerhaft, angegebene Menge von " & curruebergabe & " ist negativ und wird nicht ausgewertet", "", frmMain.LogIcons.Error)
                End If

            Else
                ' Reached when neither an ArtikelNr nor a barcode matches the entered text.
                AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' wurde nicht gefunden", "", frmMain.LogIcons.Error)
            End If
        Else
            AddLogLager("Mengenangabe fehlerhaft", "", frmMain.LogIcons.Error)
        End If

        ' The file name combines the profile's log directory, the article text with invalid file
        ' name characters replaced, and a yyMMdd.HHmmss.fff timestamp. Repeated corrections of the
        ' same article therefore get separate files.
        log.SaveLog(selectedProfile.Logverzeichnis & "\Korrekturbuchung_Artikel_" & frmMain.ReplaceInvalidFileNameChars(txtumbArtikel.Text) & "-" & Now.ToString("yyMMdd.HHmmss.fff") & ".log", frmLog.LogMode.Lagermodul)
        ' The log is reset only after saving, and Verwerfen runs last, so the next correction
        ' starts with an empty log.
        log.ResetLog(frmLog.LogMode.Lagermodul)
        Verwerfen()

    End Sub


End Class
