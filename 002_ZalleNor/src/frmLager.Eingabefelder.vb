Imports System.IO
Imports LexCom

Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clicking or focusing the article field sets the Tag of all four entry fields to False. Each
    ''' later field's handler sets the Tags of the fields before it to True, so the Tags record how
    ''' far the cursor has moved along the order article, quantity, source, target. Every one of
    ''' these handlers also switches editMode to Artikelumbuchung.
    ''' </summary>
    Private Sub txtumbArtikel_Click(sender As Object, e As EventArgs) Handles txtumbArtikel.Click, txtumbArtikel.GotFocus
        txtumbArtikel.Tag = False
        txtumbMenge.Tag = False
        txtumbLagerVon.Tag = False
        txtumbLagerZu.Tag = False
        editMode = mode.Artikelumbuchung
    End Sub

    ''' <summary>
    ''' Entering the quantity field leaves only the article field's Tag set to True. The quantity,
    ''' source and target Tags are reset.
    ''' </summary>
    Private Sub txtumbMenge_Click(sender As Object, e As EventArgs) Handles txtumbMenge.Click, txtumbMenge.GotFocus
        txtumbArtikel.Tag = True
        txtumbMenge.Tag = False
        txtumbLagerVon.Tag = False
        txtumbLagerZu.Tag = False
        editMode = mode.Artikelumbuchung
    End Sub
    ''' <summary>
    ''' Entering the source field sets the article and quantity Tags to True. The source and target
    ''' Tags go back to False.
    ''' </summary>
    Private Sub txtumbLagerVon_Click(sender As Object, e As EventArgs) Handles txtumbLagerVon.Click, txtumbLagerVon.GotFocus
        txtumbArtikel.Tag = True
        txtumbMenge.Tag = True
        txtumbLagerVon.Tag = False
        txtumbLagerZu.Tag = False
        editMode = mode.Artikelumbuchung
    End Sub
    ''' <summary>
    ''' Entering the target field sets the three earlier fields' Tags to True. Only the target
    ''' field's own Tag stays False.
    ''' </summary>
    Private Sub txtumbLagerZu_Click(sender As Object, e As EventArgs) Handles txtumbLagerZu.Click, txtumbLagerZu.GotFocus
        txtumbArtikel.Tag = True
        txtumbMenge.Tag = True
        txtumbLagerVon.Tag = True
        txtumbLagerZu.Tag = False
        editMode = mode.Artikelumbuchung
    End Sub

    ''' <summary>
    ''' The handler runs on every text change. The article lookup runs only once the text ends with
    ''' vbNewLine, so partial input is left alone until the entry is finished.
    ''' </summary>
    Private Sub txtumbArtikel_TextChanged_1(sender As Object, e As EventArgs) Handles txtumbArtikel.TextChanged
        ' When the profile's Specialcode contains "1029", everything from the first apostrophe or
        ' pipe onward is cut off and the rest is trimmed. For example, "A100 | blue" becomes
        ' "A100". Assigning Text raises this handler again, and that nested call sees the
        ' shortened text.
        If selectedProfile.Specialcode.Contains("1029") Then
            If txtumbArtikel.Text.Contains("'") Then
                txtumbArtikel.Text = Split(txtumbArtikel.Text, "'")(0).Trim
            End If
            If txtumbArtikel.Text.Contains("|") Then
                txtumbArtikel.Text = Split(txtumbArtikel.Text, "|")(0).Trim
            End If
        End If
        ' Removing vbNewLine raises TextChanged again. The nested call finds no trailing vbNewLine
        ' and does nothing, so the outer call carries on with the cleaned article text.
        If txtumbArtikel.Text.EndsWith(vbNewLine) Then

            txtumbArtikel.Text = txtumbArtikel.Text.Replace(vbNewLine, "")
            If Not rbnArtikeletiketten.Checked Then
                ' Outside article-label mode, the entry must resolve to an article with
                ' bStatus_lager = 1. It can match either directly by ArtikelNr or through a
                ' barcode in FK_Barcode. Otherwise the entry is logged and cleared. Apostrophes
                ' are doubled so they stay inside the SQL string literal.
                If Not lc.CheckExistance("SELECT * FROM FK_Artikel WHERE bStatus_lager = 1 AND " & "(ArtikelNr = '" & txtumbArtikel.Text.Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))") Then
                    AddLogLager("Artikel " & txtumbArtikel.Text & " nicht vorhanden oder Artikel ist kein Lagerartikel", "", frmMain.LogIcons.Error)
                    txtumbArtikel.Text = String.Empty
                    Exit Sub
                End If
            End If

            ' When lexV is below 2018, the total comes from the article's own Menge_bestand.
            ' Otherwise it is the sum of the FK_LagerBestand rows for the warehouse selected in
            ' cmbLagerLxLager. If no such row exists, the entry is rejected, except in label or
            ' booking-in mode, where it is accepted and the label keeps its previous text.
            If lexV < 2018 Then
                lblGesamtmenge.Text = lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "')")
            Else
                If lc.CheckExistance("SELECT * FROM FK_Artikel a, FK_LagerBestand b WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND a.SheetNr = b.lArtikelId AND (a.ArtikelNr = '" & txtumbArtikel.Text.Replace("'", "''") & "' OR a.SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))") Then
                    lblGesamtmenge.Text = lc.GetValue("SELECT SUM(b.Bestand) FROM FK_Artikel a, FK_LagerBestand b WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND a.SheetNr = b.lArtikelId AND (a.ArtikelNr = '" & txtumbArtikel.Text.Replace("'", "''") & "' OR a.SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")
                Else
                    If Not rbnArtikeletiketten.Checked AndAlso Not rbEinbuchen.Checked Then
                        AddLogLager("Artikel " & txtumbArtikel.Text & " ist im Lager '" & cmbLagerLxLager.SelectedItem("Name") & "' nicht vorhanden", "", frmMain.LogIcons.Error)
                        txtumbArtikel.Text = String.Empty
                        Exit Sub
                    End If
                End If
            End If

            ' Description and batch flag are read by number or barcode. A missing row is logged
            ' and the field cleared, which also covers the label path that skipped the
            ' stock-article check above.
            Dim artdr As DataRow = lc.GetRow("SELECT Bezeichnung, fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "')")
            If artdr Is Nothing Then
                AddLogLager("Artikel " & txtumbArtikel.Text & " nicht vorhanden", "", frmMain.LogIcons.Error)
                txtumbArtikel.Text = String.Empty
                Exit Sub
            End If

            ' For batch articles (fSerienChargenNr = 1), the booking type decides which batch
            ' fields are usable. Booking in needs only a target, booking out and correction only a
            ' source, and a transfer needs both. In a single-line If, both colon-separated
            ' statements depend on the condition. Articles without batches get both fields
            ' disabled.
            If artdr("fSerienChargenNr") = 1 Then
                If rbEinbuchen.Checked Then txtumbLagerVon.Enabled = False : txtumbLagerZu.Enabled = True
                If rbUmbuchen.Checked Then txtumbLagerVon.Enabled = True : txtumbLagerZu.Enabled = True
                If rbAusbuchen.Checked Then txtumbLagerVon.Enabled = True : txtumbLagerZu.Enabled = False
                If rbnKorrektur.Checked Then txtumbLagerVon.Enabled = True : txtumbLagerZu.Enabled = False
            Else
                txtumbLagerVon.Enabled = False : txtumbLagerZu.Enabled = False
            End If


            lblLagerArtikelbezeichnung.Text = artdr("Bezeichnung")


            ' The label text is built in SQL as 'Lagerort: ' + Lagerort for the selected
            ' warehouse. The article id is resolved by number or barcode inside the subquery.
            lblLagerArtikellagerort.Text = lc.GetValue("SELECT 'Lagerort: ' + Lagerort FROM FK_ArtikelBestandOptionen WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")


            ' Focus moves on to the quantity field. Its Tag receives the Boolean that Focus
            ' returns, True when the field actually got focus.
            txtumbMenge.Tag = txtumbMenge.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The handler acts only on text that ends with vbNewLine and still has content once that is
    ''' removed. A bare Enter falls through to the Else branch, which just strips the line break.
    ''' </summary>
    Private Sub txtumbLagerVon_TextChanged_1(sender As Object, e As EventArgs) Handles txtumbLagerVon.TextChanged
        If txtumbLagerVon.Text.EndsWith(vbNewLine) AndAlso Not String.IsNullOrEmpty(txtumbLagerVon.Text.Replace(vbNewLine, "")) Then

            ' The length limit applies only when LagerMaxChargenlänge is above 0. With a limit of
            ' 10, an 11-character batch shows an error and returns with vbNewLine still in the
            ' text, so nothing is booked.
            If selectedProfile.LagerMaxChargenlänge > 0 Then
                If txtumbLagerVon.Text.Replace(vbNewLine, "").Length > selectedProfile.LagerMaxChargenlänge Then
                    MessageBox.Show("Eingabe enthält mehr Zeichen als der mögliche Maximalwert von " & selectedProfile.LagerMaxChargenlänge, "Fehleingabe", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            ' Stripping vbNewLine raises this handler again. The nested call takes the Else branch
            ' and changes nothing.
            txtumbLagerVon.Text = txtumbLagerVon.Text.Replace(vbNewLine, "")

            'Chargenprüfung
            Dim artdr As DataRow = lc.GetRow("SELECT SheetNr, ArtikelNr, bStatus_lager, fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "')")

            ' This relies on the article field already holding an article that the lookup
            ' resolves, as the article handler has checked earlier.
            If artdr("bStatus_lager") = 1 Then
                If artdr("fSerienChargenNr") = 1 Then
                    Dim addpraefix As String = ""

                    If String.IsNullOrEmpty(txtumbLagerVon.Text) Then
                        txtumbLagerZu.Tag = txtumbLagerZu.Focus()
                    Else

                        ' addpraefix becomes "#______" only when two conditions hold: the batch is
                        ' not listed as 'batch' in the profile's Chargenliste, and Specialcode
                        ' contains neither 1012 nor 1013. It is used in the correction query. In
                        ' LIKE, each "_" matches exactly one character, so "B7#______" matches B7
                        ' followed by # and six characters. And evaluates both operands.
                        If Not selectedProfile.Chargenliste.Contains("'" & txtumbLagerVon.Text & "'") And (Not (selectedProfile.Specialcode.Contains("1012") Or selectedProfile.Specialcode.Contains("1013"))) Then addpraefix = "#______"


                        If Not rbnKorrektur.Checked Then
                            ' Outside correction mode, the batch must have free quantity
                            ' (dftMengeFrei > 0) under its exact name or with the "#______"
                            ' suffix, for the article matched by number or barcode. Unknown
                            ' batches are logged and cleared.
                            If Not lc.CheckExistance("SELECT * FROM FK_SerienNr WHERE dftMengeFrei > 0 AND " & "(szSerienNr LIKE '" & txtumbLagerVon.Text.Replace("'", "''") & "' OR szSerienNr LIKE '" & txtumbLagerVon.Text.Replace("'", "''") & "#______') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))") Then
                                AddLogLager("Artikel im Lager " & txtumbLagerVon.Text & " nicht gefunden", "", frmMain.LogIcons.Error)
                                txtumbLagerVon.Text = String.Empty
                                Exit Sub
                            End If
                        End If

                        ' CDbl parses the quantity after '.' is turned into ',', so "2.5" becomes
                        ' "2,5". The sum of free quantity over all matching batch rows must cover
                        ' it. For example, 3 available against 5 requested is logged and the
                        ' handler stops. Focus moves to the target only when enough is available.
                        If IsNumeric(txtumbMenge.Text) AndAlso Not rbnKorrektur.Checked Then
                            Dim lagervonmenge As Double = CDbl(txtumbMenge.Text.Replace(".", ","))
                            Dim Menge As Double = lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE dftMengeFrei > 0 AND " & "(szSerienNr LIKE '" & txtumbLagerVon.Text.Replace("'", "''") & "' OR szSerienNr LIKE '" & txtumbLagerVon.Text.Replace("'", "''") & "#______') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")
                            If Menge < lagervonmenge Then
                                AddLogLager("Artikelmenge im Lager " & txtumbLagerVon.Text & " (" & Menge & ") kleiner als zu entnehmende Menge (" & lagervonmenge & ")", "", frmMain.LogIcons.Error)
                                Exit Sub
                            Else
                                txtumbLagerZu.Tag = txtumbLagerZu.Focus()
                            End If
                        ElseIf rbnKorrektur.Checked Then
                            If Not lc.CheckExistance("SELECT * FROM FK_SerienNr WHERE lLagerId = '" & cmbLagerLxLager.SelectedItem("lId") & "' AND szSerienNr LIKE '" & txtumbLagerVon.Text.Replace("'", "''") & addpraefix & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))") Then
                                AddLogLager("Charge im Lager " & cmbLagerLxLager.SelectedItem("Name") & " nicht gefunden", "", frmMain.LogIcons.Error)
                                txtumbLagerVon.Text = String.Empty
                                Exit Sub
                            End If
                        Else
                            ' This branch is reached when the quantity is not numeric outside
                            ' correction. Focus moves to the target without a quantity check.
                            txtumbLagerZu.Tag = txtumbLagerZu.Focus()
                        End If
                    End If

                    ' Booking out and correction are finished as soon as a valid source batch is
                    ' entered. Transfers continue in the target field.
                    If rbAusbuchen.Checked Then
                        btnAusbuchen.PerformClick()
                        Exit Sub
                    End If
                    If rbnKorrektur.Checked Then
                        btnKorrektur_Click(Nothing, Nothing)
                        Exit Sub
                    End If
                Else
                    ' When the article has no batches, a source batch entry is handled per booking
                    ' type. Booking out ignores it, correction proceeds, and a transfer is refused
                    ' and the form reset via Verwerfen.
                    If rbAusbuchen.Checked Then
                        AddLogLager("Artikel '" + txtumbArtikel.Text.Replace(vbNewLine, "") + "' ist kein Chargenartikel, Chargenangabe wird ignoriert...", "", frmMain.LogIcons.Info)
                        btnAusbuchen.PerformClick()
                        Exit Sub
                    ElseIf rbUmbuchen.Checked Then
                        AddLogLager("Artikel '" + txtumbArtikel.Text.Replace(vbNewLine, "") + "' ist kein Chargenartikel, Umbuchung nicht möglich...", "", frmMain.LogIcons.Error)
                        Verwerfen()
                    ElseIf rbnKorrektur.Checked Then
                        AddLogLager("Artikel '" + txtumbArtikel.Text.Replace(vbNewLine, "") + "' Bestand wird geprüft und ggfs. korrigiert...", "", frmMain.LogIcons.Info)
                        btnKorrektur_Click(Nothing, Nothing)
                        Exit Sub
                    End If

                End If
            Else
                ' Articles without bStatus_lager = 1 are logged and the whole entry is discarded.
                AddLogLager("Artikel '" + txtumbArtikel.Text.Replace(vbNewLine, "") + "' ist kein Lagerartikel", "", frmMain.LogIcons.Error)
                Verwerfen()
            End If
        Else
            txtumbLagerVon.Text = txtumbLagerVon.Text.Replace(vbNewLine, "")
        End If
    End Sub

    ''' <summary>
    ''' After Enter in the quantity field, batch articles continue to a batch field. Other articles
    ''' are booked at once with the button for the selected booking type.
    ''' </summary>
    Private Sub txtumbMenge_TextChanged(sender As Object, e As EventArgs) Handles txtumbMenge.TextChanged
        If txtumbMenge.Text.EndsWith(vbNewLine) Then
            txtumbMenge.Text = txtumbMenge.Text.Replace(vbNewLine, "")
            If lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "')") = 1 Then

                ' Booking in a batch article skips the source field and goes straight to the
                ' target.
                If rbEinbuchen.Checked Then
                    txtumbLagerZu.Tag = txtumbLagerZu.Focus()
                    Exit Sub
                End If


                ' With automatic batch selection, a Specialcode containing "1014" passes three
                ' values to LagerbuchnungAutoChargeHuhn: the article text, the quantity text and
                ' the selected warehouse's lID. The form is then cleared through btnUmbverwerfen.
                ' Without such a code, only an error is logged and the entries stay.
                If selectedProfile.LagerbuchnungAutoCharge Then
                    If selectedProfile.Specialcode.Contains("1014") Then

                        LagerbuchnungAutoChargeHuhn(txtumbArtikel.Text, txtumbMenge.Text, CInt(cmbLagerLxLager.SelectedItem("lID")))
                        btnUmbverwerfen.PerformClick()
                    Else
                        AddLogLager("kein Schema für die automatische Auswahl der Chargen vorhanden", "", frmMain.LogIcons.Error)
                    End If

                Else
                    ' Manual batch selection continues in the source field.
                    txtumbLagerVon.Tag = txtumbLagerVon.Focus()
                    Exit Sub
                End If
            Else
                ' For articles without batches, a transfer is not booked. It only logs an error
                ' and leaves the fields filled.
                If rbAusbuchen.Checked Then btnAusbuchen.PerformClick()
                If rbEinbuchen.Checked Then btnEinbuchen.PerformClick()
                If rbnKorrektur.Checked Then btnKorrektur_Click(Nothing, Nothing)
                If rbUmbuchen.Checked Then
                    AddLogLager("Artikel, die keine Chargenartikel sind können nicht umgebucht werden", "", frmMain.LogIcons.Error)
                End If

                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' The target field strips vbNewLine before the length check. On an over-long entry, the text
    ''' therefore stays without its line break, and pressing Enter again re-runs the check.
    ''' </summary>
    Private Sub txtumbLagerZu_TextChanged_1(sender As Object, e As EventArgs) Handles txtumbLagerZu.TextChanged
        If txtumbLagerZu.Text.EndsWith(vbNewLine) Then
            txtumbLagerZu.Text = txtumbLagerZu.Text.Replace(vbNewLine, "")

            If selectedProfile.LagerMaxChargenlänge > 0 Then
                If txtumbLagerZu.Text.Replace(vbNewLine, "").Length > selectedProfile.LagerMaxChargenlänge Then
                    MessageBox.Show("Eingabe enthält mehr Zeichen als der mögliche Maximalwert von " & selectedProfile.LagerMaxChargenlänge, "Fehleingabe", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            ' Focus returns to the article field before the booking button fires, so the next scan
            ' starts there.
            txtumbArtikel.Tag = txtumbArtikel.Focus()
            If rbUmbuchen.Checked Then btnUmbuchen.PerformClick()
            If rbEinbuchen.Checked Then btnEinbuchen.PerformClick()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Verwerfen resets the log, entry fields, Tags and labels, then sets focus according to list
    ''' or manual mode. It then moves the import file whose path is held in ListViewFiles.Tag into
    ''' Logverzeichnis\Lagerdateien. If a file of that name already exists there, "-" and Now.Ticks
    ''' are inserted before the extension, e.g. "stock.csv" becomes "stock-&lt;ticks&gt;.csv".
    ''' </summary>
    Private Sub Verwerfen()
        log.ResetLog(frmLog.LogMode.Lagermodul)
        txtumbArtikel.Text = String.Empty
        txtumbLagerVon.Text = String.Empty
        txtumbLagerZu.Text = String.Empty
        txtumbMenge.Text = String.Empty
        lblGesamtmenge.Text = String.Empty

        txtumbArtikel.Tag = False
        txtumbLagerVon.Tag = False
        txtumbLagerZu.Tag = False
        txtumbMenge.Tag = False


        lblLagerArtikellagerort.Text = String.Empty
        lblLagerArtikelbezeichnung.Text = String.Empty
        txtLagerInputbox.Text = String.Empty
        If rbLagerBuchungsliste.Checked Then
            txtLagerInputbox.Focus()
        Else
            txtumbArtikel.Tag = txtumbArtikel.Focus()
        End If

        If ListViewFiles.Tag IsNot Nothing And IO.File.Exists(ListViewFiles.Tag) Then
            ' The target folder is created on demand. Move errors are swallowed, and
            ' ListViewFiles.Tag is cleared whether or not the move worked.
            If Not IO.Directory.Exists(selectedProfile.Logverzeichnis & "\Lagerdateien\") Then IO.Directory.CreateDirectory(selectedProfile.Logverzeichnis & "\Lagerdateien\")
            Try
                If IO.File.Exists(selectedProfile.Logverzeichnis & "\Lagerdateien\" & Path.GetFileNameWithoutExtension(ListViewFiles.Tag) & Path.GetExtension(ListViewFiles.Tag)) Then
                    IO.File.Move(ListViewFiles.Tag, selectedProfile.Logverzeichnis & "\Lagerdateien\" & Path.GetFileNameWithoutExtension(ListViewFiles.Tag) & "-" & Now.Ticks & Path.GetExtension(ListViewFiles.Tag))
                Else
                    IO.File.Move(ListViewFiles.Tag, selectedProfile.Logverzeichnis & "\Lagerdateien\" & Path.GetFileNameWithoutExtension(ListViewFiles.Tag) & Path.GetExtension(ListViewFiles.Tag))
                End If
            Catch ex As Exception

            End Try

            ListViewFiles.Tag = Nothing
        End If
    End Sub
    ''' <summary>
    ''' This resets the form like Verwerfen and additionally clears lblArtikel.Tag, which the list
    ''' import fills with journal text. It only forgets ListViewFiles.Tag and does not move the
    ''' file.
    ''' </summary>
    Private Sub btnUmbverwerfen_Click(sender As Object, e As EventArgs) Handles btnUmbverwerfen.Click
        log.ResetLog(frmLog.LogMode.Lagermodul)
        txtumbArtikel.Text = String.Empty
        lblArtikel.Tag = String.Empty
        txtumbLagerVon.Text = String.Empty
        txtumbLagerZu.Text = String.Empty
        txtumbMenge.Text = String.Empty
        lblGesamtmenge.Text = String.Empty

        txtumbArtikel.Tag = False
        txtumbLagerVon.Tag = False
        txtumbLagerZu.Tag = False
        txtumbMenge.Tag = False

        lblLagerArtikellagerort.Text = String.Empty
        lblLagerArtikelbezeichnung.Text = String.Empty
        txtLagerInputbox.Text = String.Empty
        If rbLagerBuchungsliste.Checked Then
            txtLagerInputbox.Focus()
        Else
            txtumbArtikel.Tag = txtumbArtikel.Focus()
        End If

        ListViewFiles.Tag = Nothing
    End Sub
    ''' <summary>
    ''' Feldvergleich tells whether two delimited lines are equal apart from field Feld. The
    ''' delimiter comes from Trennzeichen: 0 is a comma, 1 a semicolon, 2 a tab. The field is
    ''' removed with its leading delimiter, or its trailing one when Feld is 0. With ";", "A;5;X"
    ''' and "A;7;X" at Feld 1 both become "A;X", giving True.
    ''' </summary>
    Private Function Feldvergleich(src1 As String, src2 As String, Feld As Integer) As Boolean
        Dim TZ As String
        Select Case selectedProfile.Trennzeichen
            Case 0
                TZ = ","
            Case 1
                TZ = ";"
            Case 2
                TZ = vbTab
        End Select
        If Feld > 0 Then
            ' Replace removes every occurrence of the delimiter-plus-value, not just the one at
            ' that position. With Feld 1, "A;5;5" loses ";5" twice and becomes "A".
            src1 = Replace(src1, TZ & csvImport.SplitCSVString(src1, 1)(Feld), "")
            src2 = Replace(src2, TZ & csvImport.SplitCSVString(src2, 1)(Feld), "")
        Else
            src1 = Replace(src1, csvImport.SplitCSVString(src1, 1)(Feld) & TZ, "")
            src2 = Replace(src2, csvImport.SplitCSVString(src2, 1)(Feld) & TZ, "")
        End If

        Try
            If src1 = src2 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

            Return False
        End Try

    End Function

    ''' <summary>
    ''' File import is enabled only when the profile turns it on and the import directory exists.
    ''' The watcher then follows that folder, the file panel is shown and the list is refreshed. In
    ''' every other case, the watcher is stopped and the panel collapsed.
    ''' </summary>
    Public Sub ReloadOptions()
        If selectedProfile.DateiimportLager Then
            If Directory.Exists(selectedProfile.DateiimportLagerVerzeichnis) Then
                FileSystemWatcher1.Path = selectedProfile.DateiimportLagerVerzeichnis
                FileSystemWatcher1.EnableRaisingEvents = True
                SplitContainer1.Panel2Collapsed = False
                RefreshFiles()
                Me.Update()
            Else
                AddLogLager("Importverzeichnis nicht vorhanden", "", frmMain.LogIcons.Error)
                FileSystemWatcher1.EnableRaisingEvents = False
                SplitContainer1.Panel2Collapsed = True
            End If
        Else
            FileSystemWatcher1.EnableRaisingEvents = False
            SplitContainer1.Panel2Collapsed = True
            ' With automatic batch selection and booking out, the source batch field is disabled,
            ' since the quantity handler chooses the batches itself.
            If selectedProfile.LagerbuchnungAutoCharge Then
                If rbAusbuchen.Checked Then
                    txtumbLagerVon.Enabled = False
                End If
            End If
        End If
        ' The splitter is set in every branch to 70% of the container height, e.g. 500 pixels
        ' gives 350.
        SplitContainer1.SplitterDistance = CInt(SplitContainer1.Size.Height * 0.7)
    End Sub

    ''' <summary>
    ''' The date, the third ";" part of a type 3 location text such as "batch;store|place;date", or ""
    ''' when the text has no third part.
    ''' </summary>
    Private Function Datumsteil(ByVal text As String) As String
        ' For "B7;L1;R2" the split yields three parts and "R2" is returned. For "B7;L1" only two
        ' parts exist, so the result is "".
        Return If(Split(text, ";").Length > 2, Split(text, ";")(2).Trim, "")
    End Function

End Class
