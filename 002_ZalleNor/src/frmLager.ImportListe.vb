Imports System.Text.RegularExpressions

Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each non-empty line of txtLagerInputbox is booked by filling the manual entry fields and
    ''' invoking the same booking handlers as manual entry. A line therefore takes the same checks
    ''' and bookings as typed input. The raw input is archived first.
    ''' </summary>
    Private Sub btnLagerImportListe_Click(sender As System.Object, e As System.EventArgs) Handles btnLagerImportListe.Click
        If String.IsNullOrEmpty(txtLagerInputbox.Text) = False Then
            Dim intArtikelnummerSpalte, intLagerSpalte, intMengeSpalte, intChargeSpalte, intDatumSpalte, intSeriennummerSpalte As Integer

            If Not IO.Directory.Exists(selectedProfile.Logverzeichnis) Then
                IO.Directory.CreateDirectory(selectedProfile.Logverzeichnis)
            End If

            ' The archive file name carries a timestamp in the form yyMMdd.HHmmss.fff, so repeated
            ' imports do not overwrite each other.
            IO.File.WriteAllText(selectedProfile.Logverzeichnis & "\Lager_Datensammlereingabe-" & Now.ToString("yyMMdd.HHmmss.fff") & ".txt", txtLagerInputbox.Text)

            ' The regex is greedy, and '.' does not match line breaks, so within each line
            ' everything from the first "{" to the last "}" is removed. For example,
            ' "A1;2{x}{y};B" becomes "A1;2;B".
            Dim tmp2 As String = Regex.Replace(txtLagerInputbox.Text, "\{.*\}", "")
            ' Lines are split on vbNewLine. Empty entries, such as the one a trailing line break
            ' produces, are skipped in the loop below.
            Dim strLines As String() = Split(tmp2, vbNewLine)
            Dim strArtikelKey As String
            Dim tmpItem As IPluginLP.item
            ' A value of -1 marks a column the chosen import type does not use.
            intArtikelnummerSpalte = -1
            intLagerSpalte = -1
            intMengeSpalte = -1
            intChargeSpalte = -1
            intDatumSpalte = -1
            intSeriennummerSpalte = -1

            ' Type 7 takes every column position from the profile. The other types use fixed
            ' layouts and write them back into the profile's Importspalte properties, e.g. type 2
            ' is article;batch;date;quantity;store. Properties a type does not set, such as
            ' ImportspalteDatum outside type 2, keep their earlier values.
            Select Case selectedProfile.DatensammlerimportTyp
                Case 0
                    intArtikelnummerSpalte = 0
                    intMengeSpalte = 1
                    intChargeSpalte = 2
                    intLagerSpalte = 3
                    selectedProfile.ImportspalteArtikelNr = 0
                    selectedProfile.ImportspalteMenge = 1
                    selectedProfile.ImportspalteCharge = 2
                    selectedProfile.ImportspalteLager = 3
                Case 1
                    intArtikelnummerSpalte = 0
                    intChargeSpalte = 1
                    intMengeSpalte = 2
                    intLagerSpalte = 3
                    selectedProfile.ImportspalteArtikelNr = 0
                    selectedProfile.ImportspalteCharge = 1
                    selectedProfile.ImportspalteMenge = 2
                    selectedProfile.ImportspalteLager = 3
                Case 2
                    intArtikelnummerSpalte = 0
                    intChargeSpalte = 1
                    intDatumSpalte = 2
                    intMengeSpalte = 3
                    intLagerSpalte = 4
                    selectedProfile.ImportspalteArtikelNr = 0
                    selectedProfile.ImportspalteCharge = 1
                    selectedProfile.ImportspalteDatum = 2
                    selectedProfile.ImportspalteMenge = 3
                    selectedProfile.ImportspalteLager = 4
                Case 3
                    intArtikelnummerSpalte = 0
                    intChargeSpalte = 1
                    intMengeSpalte = 2
                    intLagerSpalte = 3
                    selectedProfile.ImportspalteArtikelNr = 0
                    selectedProfile.ImportspalteCharge = 1
                    selectedProfile.ImportspalteMenge = 2
                    selectedProfile.ImportspalteLager = 3
                Case 4
                    intArtikelnummerSpalte = 0
                    intMengeSpalte = 1
                    intLagerSpalte = 2
                    intChargeSpalte = 3
                    selectedProfile.ImportspalteArtikelNr = 0
                    selectedProfile.ImportspalteMenge = 1
                    selectedProfile.ImportspalteLager = 2
                    selectedProfile.ImportspalteCharge = 3
                Case 5
                    intArtikelnummerSpalte = 0
                    intMengeSpalte = 1
                    intLagerSpalte = 2
                    selectedProfile.ImportspalteArtikelNr = 0
                    selectedProfile.ImportspalteMenge = 1
                    selectedProfile.ImportspalteLager = 2
                Case 6
                    intArtikelnummerSpalte = 0
                    intMengeSpalte = 1
                    selectedProfile.ImportspalteArtikelNr = 0
                    selectedProfile.ImportspalteMenge = 1
                Case 7
                    intChargeSpalte = selectedProfile.ImportspalteCharge
                    intMengeSpalte = selectedProfile.ImportspalteMenge
                    intArtikelnummerSpalte = selectedProfile.ImportspalteArtikelNr
                    intLagerSpalte = selectedProfile.ImportspalteLager
                    intDatumSpalte = selectedProfile.ImportspalteDatum
                    intSeriennummerSpalte = selectedProfile.ImportspalteSeriennummer
                Case Else
                    intArtikelnummerSpalte = 0
                    intMengeSpalte = 1
                    intLagerSpalte = 2
                    selectedProfile.ImportspalteArtikelNr = 0
                    selectedProfile.ImportspalteMenge = 1
                    selectedProfile.ImportspalteLager = 2
            End Select

            ' In correction mode, the lines are first merged by LagerArtikelZusammenfassen using
            ' the column positions. Only type 7 can set a serial-number column, and when it does
            ' the import stops with a message before anything is booked.
            If rbnKorrektur.Checked Then
                If intSeriennummerSpalte = -1 Then
                    strLines = LagerArtikelZusammenfassen(strLines, intArtikelnummerSpalte, intChargeSpalte, intMengeSpalte, intLagerSpalte, intDatumSpalte, intSeriennummerSpalte)
                Else
                    MessageBox.Show("Das Zusammenfassen mit angegebener Seriennummerposition ist aktuell nicht möglich. Kontaktieren Sie hierzu den Support", "nicht implementiert", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            ' strArtikelKey is placed inside SQL IN (...) below and passed to the eBay reset. Its
            ' value therefore has to be usable as such a list.
            strArtikelKey = Lagerartikelliste(strLines, intArtikelnummerSpalte)

            ' When chkLagerInventurCharge0 is set, each batch of the listed articles with nonzero
            ' free quantity in the selected warehouse is corrected to 0 first. This is done one
            ' row at a time by filling the fields and calling btnKorrektur_Click. The import lines
            ' are booked only after all these resets.
            If CBool(rw.Read("chkLagerInventurCharge0", False, "")) Then
                Dim dtLagerRestbestand As DataTable
                dtLagerRestbestand = lc.GetTable("SELECT sn.dftMengeFrei, sn.szSerienNr, a.ArtikelNr FROM FK_SerienNr sn, FK_Artikel a WHERE a.ArtikelNr IN (" & strArtikelKey & ") AND sn.lArtikelID = a.SheetNr AND sn.lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND sn.dftMengeFrei <> 0")

                If dtLagerRestbestand IsNot Nothing Then
                    AddLogLager(dtLagerRestbestand.Rows.Count & " Chargen im Lager " & cmbLagerLxLager.SelectedItem("Name") & " werden auf 0 gesetzt...", "", frmMain.LogIcons.Info)
                    For Each row As DataRow In dtLagerRestbestand.Rows
                        txtumbArtikel.Text = row.Item("ArtikelNr")
                        txtumbMenge.Text = 0
                        txtumbLagerVon.Text = row.Item("szSerienNr")
                        btnKorrektur_Click(Nothing, Nothing)
                    Next
                End If
            End If
            ' When chkeBayReset is set, lw.eBayLagerortReset is run once for the same article keys
            ' before any line is booked.
            If CBool(rw.Read("chkeBayReset", False, "")) Then
                lw.eBayLagerortReset(strArtikelKey)
            End If

            ' Both options apply to a single import only. They are reset after every run, whether
            ' or not they were set.
            rw.Save("chkLagerInventurCharge0", False, "")
            rw.Save("chkeBayReset", False, "")

            ' The log shows 1-based line numbers, so the first line is reported as "Import Zeile:
            ' 1".
            For i = 0 To strLines.Count - 1
                Dim strLine As String = strLines(i)
                If Not String.IsNullOrEmpty(strLine) Then
                    AddLogLager("Import Zeile: " & (i + 1) & " (" & strLine & "): ", "", frmMain.LogIcons.Info)
                    ' csvImport.GetItem parses the line into an item. Assigning the fields raises
                    ' their TextChanged handlers, which act only on text ending with vbNewLine. If
                    ' reading itemKey fails, the article field keeps its previous value. A failed
                    ' quantity falls back to 1 only when the field is empty.
                    Dim impCSV As New csvImport
                    tmpItem = impCSV.GetItem(strLine)

                    Try
                        txtumbArtikel.Text = tmpItem.itemKey
                        lblArtikel.Tag = tmpItem.LagerjournalText
                    Catch ex As Exception
                    End Try
                    Try
                        txtumbMenge.Text = tmpItem.qty
                    Catch ex As Exception
                        If String.IsNullOrEmpty(txtumbMenge.Text) Then
                            txtumbMenge.Text = 1
                        End If
                    End Try

                    ' A transfer books the quantity out of the source batch in the
                    ' cmbLagerLxLagerVon warehouse, then books it into the target batch.
                    If rbUmbuchen.Checked Then
                        Try
                            With tmpItem
                                Select Case selectedProfile.DatensammlerimportTyp
                                    ' Type 3 builds "batch;column 3;suffix;" from the batch
                                    ' column. The batch is the text before "|", and the suffix the
                                    ' text after it. For example, batch "B7|R2" and column 3 "L1"
                                    ' give "B7;L1;R2;". An empty batch gives ";L1;;". Column 3 is
                                    ' fixed, which for this type is intLagerSpalte.
                                    Case 3
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerVon.Text = ";"
                                        Else
                                            If csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                                txtumbLagerVon.Text = Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(0).Trim & ";"
                                            Else
                                                txtumbLagerVon.Text = csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Trim & ";"
                                            End If
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(3)) Then
                                            txtumbLagerVon.Text &= ";"
                                        Else
                                            txtumbLagerVon.Text &= csvImport.SplitCSVString(strLine, 1)(3).Trim & ";"
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerVon.Text &= ";"
                                        ElseIf csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                            txtumbLagerVon.Text &= Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(1).Trim & ";"
                                        Else
                                            txtumbLagerVon.Text &= ";"
                                        End If
                                    Case Else
                                        ' For the other types, a non-empty UmbuchnungAusCharge in
                                        ' the profile replaces the item's own batch as the source.
                                        If String.IsNullOrEmpty(selectedProfile.UmbuchnungAusCharge) Then
                                            txtumbLagerVon.Text = tmpItem.ChargeneintragGet
                                        Else
                                            txtumbLagerVon.Text = selectedProfile.UmbuchnungAusCharge
                                        End If
                                End Select
                            End With
                        Catch ex As Exception
                            ' When the source batch cannot be determined, nothing is booked for
                            ' this line. The error is logged and the loop moves to the next line.
                            log.AddLog("Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & ", Charge konnte nicht ermittelt werden, kann nicht umgebucht werden: " & ex.Message, "", frmLog.LogIcons.Error, frmLog.LogMode.Lagermodul)
                            Continue For
                        End Try

                        Dim intAvailable As Double
                        ' The batch flag here is checked by ArtikelNr only. Batch articles sum the
                        ' free quantity of matching batches in the source warehouse. Other
                        ' articles read the warehouse's FK_LagerBestand row.
                        If lc.CheckExistance("SELECT * FROM FK_Artikel WHERE fSerienChargenNr = 1 AND ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'") Then
                            intAvailable = lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLagerVon.SelectedItem("lID") & "' AND dftMengeFrei > 0 AND szSerienNr LIKE '" & txtumbLagerVon.Text.Replace("'", "''") & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")
                        Else
                            intAvailable = lc.GetValue("SELECT Bestand FROM FK_LagerBestand WHERE lLagerId = '" & cmbLagerLxLagerVon.SelectedItem("lID") & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")
                        End If

                        ' Booking proceeds when Lexware.ConfigStockItemNegativ allows negative
                        ' stock or enough is available. For example, 4 available and qty 6 is
                        ' logged and nothing is booked unless negative stock is allowed. Or
                        ' evaluates both operands.
                        If Lexware.ConfigStockItemNegativ = True Or intAvailable >= tmpItem.qty Then
                            If Not String.IsNullOrEmpty(txtumbLagerVon.Text) Then
                                ' Before booking out, dftMengeGesamt of every matching batch row
                                ' with free quantity is reduced by qty. A decimal comma becomes a
                                ' point for SQL, e.g. 1,5 is written as 1.5.
                                lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeGesamt = dftMengeGesamt - " & tmpItem.qty.ToString.Replace(",", ".") & " WHERE lLagerId = '" & cmbLagerLxLagerVon.SelectedItem("lID") & "' AND dftMengeFrei > 0 AND szSerienNr LIKE '" & txtumbLagerVon.Text.Replace("'", "''") & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")
                            End If

                            btnAusbuchen_Click(Nothing, Nothing)

                            ' Article, quantity and target batch are set again from the item, so
                            ' booking in starts from the line's values whatever booking out left
                            ' in the fields. Type 3 uses the same "batch;column 3;suffix;" layout
                            ' as the source.
                            Try
                                Try
                                    txtumbArtikel.Text = tmpItem.itemKey
                                Catch ex As Exception
                                End Try
                                Try
                                    txtumbMenge.Text = tmpItem.qty
                                Catch ex As Exception
                                    If String.IsNullOrEmpty(txtumbMenge.Text) Then
                                        txtumbMenge.Text = 1
                                    End If
                                End Try

                                Select Case selectedProfile.DatensammlerimportTyp
                                    Case 3
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerZu.Text = ";"
                                        Else
                                            If csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                                txtumbLagerZu.Text = Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(0).Trim & ";"
                                            Else
                                                txtumbLagerZu.Text = csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Trim & ";"
                                            End If
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(3)) Then
                                            txtumbLagerZu.Text &= ";"
                                        Else
                                            txtumbLagerZu.Text &= csvImport.SplitCSVString(strLine, 1)(3).Trim & ";"
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerZu.Text &= ";"
                                        ElseIf csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                            txtumbLagerZu.Text &= Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(1).Trim & ";"
                                        Else
                                            txtumbLagerZu.Text &= ";"
                                        End If
                                    Case Else
                                        txtumbLagerZu.Text = tmpItem.ChargeneintragGet
                                End Select
                            Catch ex As Exception
                                ' At this point the quantity has already been booked out. The log
                                ' names the amount that is now missing from the target, and the
                                ' line is skipped.
                                log.AddLog("Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & ", Zielcharge konnte nicht ermittelt werden, Menge " & tmpItem.qty & " wurde ausgebucht, aber nicht eingebucht: " & ex.Message, "", frmLog.LogIcons.Error, frmLog.LogMode.Lagermodul)
                                Continue For
                            End Try

                            btnEinbuchen_Click(Nothing, Nothing)
                        Else
                            ' IIf adds the batch to the message only when the source field is
                            ' filled.
                            log.AddLog("Artikel " & txtumbArtikel.Text.Replace(vbNewLine, "") & IIf(String.IsNullOrEmpty(txtumbLagerVon.Text), "", ", Charge: " & txtumbLagerVon.Text) & ", vorhanden: " & intAvailable & ", benötigt: " & tmpItem.qty & ", kann nicht umgebucht werden", "", frmLog.LogIcons.Error, frmLog.LogMode.Lagermodul)
                        End If
                    ElseIf rbAusbuchen.Checked Then
                        Try
                            With tmpItem
                                Select Case selectedProfile.DatensammlerimportTyp
                                    Case 3
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerVon.Text = ";"
                                        Else
                                            If csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                                txtumbLagerVon.Text = Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(0).Trim & ";"
                                            Else
                                                txtumbLagerVon.Text = csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Trim & ";"
                                            End If
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(3)) Then
                                            txtumbLagerVon.Text &= ";"
                                        Else
                                            txtumbLagerVon.Text &= csvImport.SplitCSVString(strLine, 1)(3).Trim & ";"
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerVon.Text &= ";"
                                        ElseIf csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                            txtumbLagerVon.Text &= Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(1).Trim & ";"
                                        Else
                                            txtumbLagerVon.Text &= ";"
                                        End If
                                    Case 8
                                        cmbLagerLxLager.SelectedIndex = 0
                                        If .LagerID > 0 Then
                                            cmbLagerLxLager.SelectedIndex = .LagerID - 1
                                        End If
                                        txtumbLagerVon.Text = tmpItem.ChargeneintragGet
                                    Case Else
                                        txtumbLagerVon.Text = tmpItem.ChargeneintragGet
                                End Select
                            End With
                        Catch ex As Exception
                        End Try
                        btnAusbuchen.Tag = tmpItem
                        btnAusbuchen.PerformClick()
                    ElseIf rbEinbuchen.Checked Then
                        Try
                            With tmpItem
                                Select Case selectedProfile.DatensammlerimportTyp
                                    Case 3
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerZu.Text = ";"
                                        Else
                                            If csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                                txtumbLagerZu.Text = Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(0).Trim & ";"
                                            Else
                                                txtumbLagerZu.Text = csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Trim & ";"
                                            End If
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(3)) Then
                                            txtumbLagerZu.Text &= ";"
                                        Else
                                            txtumbLagerZu.Text &= csvImport.SplitCSVString(strLine, 1)(3).Trim & ";"
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerZu.Text &= ";"
                                        ElseIf csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                            txtumbLagerZu.Text &= Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(1).Trim & ";"
                                        Else
                                            txtumbLagerZu.Text &= ";"
                                        End If
                                    Case 8
                                        cmbLagerLxLager.SelectedIndex = 0
                                        If .LagerID > 0 Then
                                            cmbLagerLxLager.SelectedIndex = .LagerID - 1
                                        End If
                                        txtumbLagerZu.Text = tmpItem.ChargeneintragGet
                                    Case Else
                                        txtumbLagerZu.Text = tmpItem.ChargeneintragGet
                                End Select
                            End With
                        Catch ex As Exception
                        End Try
                        btnEinbuchen.Tag = tmpItem
                        btnEinbuchen.PerformClick()
                    ElseIf rbnKorrektur.Checked Then
                        Try
                            With tmpItem
                                Select Case selectedProfile.DatensammlerimportTyp
                                    Case 3
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerVon.Text = ";"
                                        Else
                                            If csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                                txtumbLagerVon.Text = Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(0).Trim & ";"
                                            Else
                                                txtumbLagerVon.Text = csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Trim & ";"
                                            End If
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(3)) Then
                                            txtumbLagerVon.Text &= ";"
                                        Else
                                            txtumbLagerVon.Text &= csvImport.SplitCSVString(strLine, 1)(3).Trim & ";"
                                        End If
                                        If String.IsNullOrEmpty(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte)) Then
                                            txtumbLagerVon.Text &= ";"
                                        ElseIf csvImport.SplitCSVString(strLine, 1)(intChargeSpalte).Contains("|") Then
                                            txtumbLagerVon.Text &= Split(csvImport.SplitCSVString(strLine, 1)(intChargeSpalte), "|")(1).Trim & ";"
                                        Else
                                            txtumbLagerVon.Text &= ";"
                                        End If
                                    Case 8
                                        cmbLagerLxLager.SelectedIndex = 0
                                        If .LagerID > 0 Then
                                            cmbLagerLxLager.SelectedIndex = .LagerID - 1
                                        End If
                                        txtumbLagerVon.Text = tmpItem.ChargeneintragGet
                                    Case Else
                                        txtumbLagerVon.Text = tmpItem.ChargeneintragGet
                                End Select
                            End With
                        Catch ex As Exception
                        End Try
                        btnKorrektur_Click(Nothing, Nothing)
                        Verwerfen()
                    Else
                        log.AddLog("Kein Importtyp ausgewählt", "", frmLog.LogIcons.Error, frmLog.LogMode.Lagermodul)
                        Exit Sub
                    End If
                End If
                ' DoEvents after each line lets the window repaint and handle pending events
                ' between bookings.
                Application.DoEvents()
            Next
        Else
            AddLogLager("es wurden noch keine Daten in das Eingabefeld eingegeben/übertragen", "", frmMain.LogIcons.Info)
        End If
    End Sub

    ''' <summary>
    ''' List mode enables the transfer and input groups and focuses the input box. Leaving list mode
    ''' clears the zero-batch option. The mode is saved through rw.
    ''' </summary>
    Private Sub rbLagerBuchungsliste_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbLagerBuchungsliste.CheckedChanged
        grpLagerTransferbutton.Enabled = rbLagerBuchungsliste.Checked
        grpLagerInputbox.Enabled = rbLagerBuchungsliste.Checked
        If rbLagerBuchungsliste.Checked Then
            txtLagerInputbox.Focus()
        Else
            rw.Save("chkLagerInventurCharge0", False, "")
            txtumbArtikel.Focus()
        End If

        rw.Save("rbLagerBuchungsliste", rbLagerBuchungsliste.Checked, "")
    End Sub

    ''' <summary>
    ''' Changing the source warehouse returns focus to the entry point of the current mode.
    ''' </summary>
    Private Sub cmbLagerLxLagerVon_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmbLagerLxLagerVon.SelectedIndexChanged
        If rbLagerBuchungsliste.Checked Then
            txtLagerInputbox.Focus()
        Else
            txtumbArtikel.Focus()
        End If
    End Sub
End Class
