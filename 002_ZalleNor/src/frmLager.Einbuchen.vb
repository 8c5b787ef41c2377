' Books incoming stock for one article when the book-in button is clicked. It looks the article up
' by article number or barcode and, depending on the selected profile, may first make it a stock
' article or convert it to batch management. It then picks the target storage location from one of
' two combo boxes and records the quantity through calls on lw and the frmMain stock functions.
' Batch-managed articles get serial-number checks and their own booking path, and both paths
' branch again on the profile's import type (3, 8 or any other value). Successful runs and runs
' with a non-numeric quantity save the warehouse log to a timestamped file, clear it and discard
' the input, while every error path returns early and skips those steps.
Partial Public Class frmLager
    Inherits System.Windows.Forms.Form


    Private Sub btnEinbuchen_Click(sender As Object, e As EventArgs) Handles btnEinbuchen.Click
        If IsNumeric(txtumbMenge.Text) Then
            ' Line breaks from the scanned text are removed and single quotes are doubled before
            ' the text goes into the SQL literal. The same text is matched against ArtikelNr and
            ' against FK_Barcode.szBarcode. If nothing matches, dr is Nothing and the "nicht
            ' gefunden" branch at the end runs.
            Dim dr As DataRow = main.lc.GetRow($"SELECT SheetNr, ArtikelNr, bStatus_lager, fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}')")
            ' The stock is read before any of the updates below, so it holds the quantity from
            ' before this booking.
            Dim stock As Double = frmMain.GetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), "ArtikelNr", "szHauptbarcode", 1)

            If dr IsNot Nothing Then
                dr = main.FixRow(dr)
                If dr("bStatus_lager") = 0 AndAlso main.selectedProfile.ArtikelzuLagerartikel Then
                    main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET bStatus_lager = 1 WHERE SheetNr = " & dr("SheetNr"))
                    AddLogLager($"Artikel '{txtumbArtikel.Text.Replace(vbNewLine, "")}' Lager aktiviert", "", frmMain.LogIcons.Success)
                    ' The in-memory row is updated together with the database, so the
                    ' stock-article check on the next step passes without reading the row again.
                    dr("bStatus_lager") = 1
                End If

                If dr("bStatus_lager") = 1 Then
                    If dr("fSerienChargenNr") = 0 AndAlso main.selectedProfile.ArtikelzuCharge Then
                        lw.Convert2Charge(dr("ArtikelNr"), main.selectedProfile.ArtikelzuChargeChargenbezeichnung)
                        ' Setting the flag on the local row sends this article into the batch path
                        ' below in the same click.
                        dr("fSerienChargenNr") = 1
                    End If

                    Dim umlagerid As Integer
                    ' When rebooking is selected, the target is the "Zu" combo box; otherwise it
                    ' is the main location combo box. Either way the selected item must expose an
                    ' "lID" field.
                    If rbUmbuchen.Checked Then
                        umlagerid = cmbLagerLxLagerZu.SelectedItem("lID")
                    Else
                        umlagerid = cmbLagerLxLager.SelectedItem("lID")
                    End If

                    If dr("fSerienChargenNr") = 1 Then
                        'Chargen neu berechnen
                        For Each r As DataRow In main.lc.GetTable("SELECT lId FROM FK_Lager").Rows
                            ' ChargenmengeKorrektur runs for this article once per row of
                            ' FK_Lager. This happens before the checks below, so the recalculation
                            ' has already taken place even when the booking is then aborted.
                            lw.ChargenmengeKorrektur(dr("SheetNr"), r("lId"))
                        Next

                        ' dr1 looks for the exact serial or batch text the user entered for this
                        ' article. serienNrRow takes an FK_SerienNr row of the article without
                        ' filtering on the entered text.
                        Dim dr1 As DataRow = main.lc.GetRow($"SELECT dftMengeFrei,fChargenNr FROM FK_SerienNr WHERE szSerienNr = '{txtumbLagerZu.Text.Replace("'", "''")}' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{dr("ArtikelNr")}')")
                        Dim serienNrRow As DataRow = main.lc.GetRow($"SELECT fChargenNr FROM FK_SerienNr WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{dr("ArtikelNr")}')")
                        ' If the entered text already exists as a row with fChargenNr = 0, it is
                        ' an existing serial number, and the booking stops before any quantity is
                        ' written.
                        If dr1 IsNot Nothing AndAlso dr1("fChargenNr") = 0 Then
                            AddLogLager($"Artikel {dr("ArtikelNr")}, Seriennummer existiert schon", "", frmMain.LogIcons.Error)
                            Exit Sub
                        End If
                        ' If the article has no FK_SerienNr row yet, serienNrRow is Nothing, the access
                        ' throws, and the empty Catch lets the booking continue without the
                        ' quantity check.
                        Try
                            ' When the article's FK_SerienNr row has fChargenNr = 0, the article
                            ' is handled as serial-numbered, and only a quantity of 1 is accepted.
                            If serienNrRow("fChargenNr") = 0 Then
                                If txtumbMenge.Text.Replace(".", ",") <> 1 Then
                                    AddLogLager($"Artikel {dr("ArtikelNr")}, Seriennummer Menge darf nur 1 sein", "", frmMain.LogIcons.Error)
                                    Exit Sub
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                        If String.IsNullOrEmpty(txtumbLagerZu.Text) Then
                            AddLogLager("Lagerort/Charge Angabe ist leer", "", frmMain.LogIcons.Error)
                            Exit Sub
                        End If

                        If dr("fSerienChargenNr") = 0 And dr("bStatus_lager") = 1 Then
                            main.lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = dftMengeGesamt WHERE szSerienNr = '" & dr("ArtikelNr") & "'")
                            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET fSerienChargenNr = 1 WHERE ArtikelNr = '" & dr("ArtikelNr") & "'")
                            frmMain.SetLagerbestand(dr("ArtikelNr"), 0, "ArtikelNr", "", 1)
                            lw.Lagerbuchung(dr("ArtikelNr"), 0, Now, "Chargennummer aktiviert, Lager zurückgesetzt, alte Menge " & stock, False, "", 1)
                        End If

                        If main.selectedProfile.DatensammlerimportTyp = 3 Then
                            ' Without both ';' and '|', the whole text is used as the batch and
                            ' the location comes from the combo box. A missing third part is empty.
                            If Not String.IsNullOrEmpty(txtumbLagerZu.Text) AndAlso txtumbLagerZu.Text.Contains("|") AndAlso txtumbLagerZu.Text.Contains(";") Then
                                ' The input is split into parts. For "CH01;4|R2" the batch is
                                ' "CH01", the location is "4" and the third part is "R2". The full
                                ' text is also passed to Datumsteil.
                                lw.eBayLagerortzubuchung(dr("ArtikelNr"), dr("SheetNr"), Split(txtumbLagerZu.Text, ";")(0).Trim, txtumbMenge.Text.Replace(".", ","), Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerZu.Text))
                                ' The article's stock at that location is set to the sum of
                                ' dftMengeFrei over its FK_SerienNr rows there. In this branch the
                                ' sum is read before Chargenzubuchungmanuell runs below.
                                frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim.Replace("'", "''") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))"), "ArtikelNr", "szHauptbarcode", Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                lw.Lagerbuchung(dr("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, "Manueller Zugang", True, Split(txtumbLagerZu.Text, ";")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                ' The batch entry gets a six-digit yyMMdd stamp of the current
                                ' date. The quantity has "." turned into "," before CDbl, so the
                                ' result depends on the current culture's decimal separator.
                                lw.Chargenzubuchungmanuell(dr("SheetNr"), Split(txtumbLagerZu.Text, ";")(0).Trim, Now.ToString("yyMMdd"), CDbl(txtumbMenge.Text.Replace(".", ",")), "", False, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                            Else
                                ' In this branch the whole text is the batch, and the location id
                                ' from the combo box is passed as a string.
                                lw.eBayLagerortzubuchung(dr("ArtikelNr"), dr("SheetNr"), txtumbLagerZu.Text, txtumbMenge.Text.Replace(".", ","), CStr(umlagerid), "", "")
                                frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & umlagerid & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))"), "ArtikelNr", "szHauptbarcode", umlagerid)
                                lw.Lagerbuchung(dr("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, "Manueller Zugang", True, "", umlagerid)
                                lw.Chargenzubuchungmanuell(dr("SheetNr"), txtumbLagerZu.Text, Now.ToString("yyMMdd"), CDbl(txtumbMenge.Text.Replace(".", ",")), "", False, umlagerid)
                            End If
                        ElseIf main.selectedProfile.DatensammlerimportTyp = 8 Then
                            ' btnEinbuchen.Tag is late-bound, so it must hold an object with a
                            ' Lagerort member, or this line fails at run time.
                            lw.Lagerortsetzen(dr("ArtikelNr"), dr("SheetNr"), btnEinbuchen.Tag.Lagerort, umlagerid)
                            lw.Chargenzubuchungmanuell(dr("SheetNr"), txtumbLagerZu.Text, Now.ToString("yyMMdd"), CDbl(txtumbMenge.Text.Replace(".", ",")), "", False, umlagerid)
                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & umlagerid & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))"), "ArtikelNr", "szHauptbarcode", umlagerid)
                            lw.Lagerbuchung(dr("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, "Einbuchung " & txtumbLagerZu.Text & ", Menge " & txtumbMenge.Text.Replace(".", ","), False, txtumbLagerZu.Text, umlagerid)
                        Else
                            ' Unlike the type 3 branch, the batch quantity is added here before
                            ' the stock sum is read, so the sum already includes this booking.
                            lw.Chargenzubuchungmanuell(dr("SheetNr"), txtumbLagerZu.Text, Now.ToString("yyMMdd"), CDbl(txtumbMenge.Text.Replace(".", ",")), "", False, umlagerid)
                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & umlagerid & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))"), "ArtikelNr", "szHauptbarcode", umlagerid)
                            lw.Lagerbuchung(dr("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, "Einbuchung " & txtumbLagerZu.Text & ", Menge " & txtumbMenge.Text.Replace(".", ","), False, txtumbLagerZu.Text, umlagerid)
                        End If
                    Else
                        Dim lagerzu As String = String.Empty
                        ' The location text is used only when both profile flags are set.
                        ' Otherwise Lagerortsetzen further down receives an empty string.
                        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort Then lagerzu = txtumbLagerZu.Text

                        ' The info entry is logged before any booking call, so it appears even if
                        ' a later call fails.
                        AddLogLager($"Artikel {dr("ArtikelNr")}, Zubuchung Menge {txtumbMenge.Text.Replace(".", ",")}", "", frmMain.LogIcons.Info)

                        If main.selectedProfile.DatensammlerimportTyp = 3 Then
                            If Not String.IsNullOrEmpty(txtumbLagerZu.Text) AndAlso txtumbLagerZu.Text.Contains("|") AndAlso txtumbLagerZu.Text.Contains(";") Then
                                ' No batch is passed here, because non-batch articles only use the
                                ' location and third part of the "batch;location|x" input.
                                lw.eBayLagerortzubuchung(dr("ArtikelNr"), dr("SheetNr"), "", txtumbMenge.Text.Replace(".", ","), Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerZu.Text))
                                ' The booking text comes from lblArtikel.Tag when it is set,
                                ' otherwise "Manueller Zugang". IIf evaluates both arguments and
                                ' returns an Object.
                                lw.Lagerbuchung(dr("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, "", Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                            Else
                                lw.eBayLagerortzubuchung(dr("ArtikelNr"), dr("SheetNr"), "", txtumbMenge.Text.Replace(".", ","), CStr(umlagerid), "", "")
                                lw.Lagerbuchung(dr("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, "", umlagerid)
                            End If
                        ElseIf main.selectedProfile.DatensammlerimportTyp = 8 Then
                            lw.Lagerortsetzen(dr("ArtikelNr"), dr("SheetNr"), btnEinbuchen.Tag.Lagerort, umlagerid)
                            lw.Lagerbuchung(dr("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, "", umlagerid)
                        Else
                            lw.Lagerortsetzen(dr("ArtikelNr"), dr("SheetNr"), lagerzu, umlagerid)
                            lw.Lagerbuchung(dr("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, "", umlagerid)
                        End If
                    End If
                Else
                    ' Exit Sub skips the log save, ResetLog and Verwerfen, so the input stays in
                    ' place for correction. The error entry stays in the log buffer and is written
                    ' with the next saved log.
                    AddLogLager($"Artikel '{txtumbArtikel.Text.Replace(vbNewLine, "")}' ist kein Lagerartikel", "", frmMain.LogIcons.Error)
                    Exit Sub
                End If
            Else
                ' As above, the early exit keeps the input and leaves the entry in the unsaved
                ' log.
                AddLogLager($"Artikel '{txtumbArtikel.Text.Replace(vbNewLine, "")}' wurde nicht gefunden", "", frmMain.LogIcons.Error)
                Exit Sub
            End If
        End If

        ' Also reached when the quantity is not numeric, in which case nothing is booked. The file
        ' name joins the log directory, "Einbuchung_Artikel_", the sanitised input and a timestamp
        ' in the form yyMMdd.HHmmss.fff, for example "...-240101.093015.123.log".
        main.log.SaveLog($"{main.selectedProfile.Logverzeichnis}\Einbuchung_Artikel_{frmMain.ReplaceInvalidFileNameChars(txtumbArtikel.Text)}-{Now.ToString("yyMMdd.HHmmss.fff")}.log", frmLog.LogMode.Lagermodul)
        ' The log is cleared after saving, so the next booking starts with an empty warehouse log.
        main.log.ResetLog(frmLog.LogMode.Lagermodul)

        ' Verwerfen runs last, and only on paths that did not exit early.
        Verwerfen()
    End Sub
End Class
