' Drives the stock-booking part of frmLager. Radio buttons switch between transfer, removal and
' article-label modes, enable the matching inputs and buttons, and store the chosen mode through
' rw. The warehouse combo boxes are filled from FK_Lager and restore the ids saved when their
' dropdowns were closed. Text loaded from a file or typed into txtLagerInputbox is translated
' between German and US keyboard layouts. Helper functions merge parsed CSV rows per article with
' summed quantities, and turn article or barcode values into quoted FK_Artikel article numbers for
' SQL IN lists.
Imports System.IO
Imports LexCom
Imports ZalleNor.csvImport

Partial Public Class frmLager
    Inherits Form

#Region "Umbuchen"
    ''' <summary>
    ''' Switching to transfer mode stores "Umbuchen" under the "Lager" setting and enables both
    ''' location fields and both warehouse combos. Only btnUmbuchen is left usable.
    ''' </summary>
    Private Sub rbUmbuchen_CheckedChanged(sender As Object, e As EventArgs) Handles rbUmbuchen.CheckedChanged
        If rbUmbuchen.Checked Then
            rw.Save("Lager", "Umbuchen", "")
            AddLogLager("Einstellung Umbuchung gewählt", 3, frmMain.LogIcons.Info)

            txtumbLagerVon.Enabled = True
            txtumbLagerZu.Enabled = True
            btnEinbuchen.Enabled = False
            btnUmbuchen.Enabled = True
            btnAusbuchen.Enabled = False
            btnKorrektur.Enabled = False
            cmbLagerLxLagerVon.Enabled = True
            cmbLagerLxLagerZu.Enabled = True
        Else
            ' Leaving transfer mode disables the from/to combos again. The other radio handlers
            ' don't touch them, so this branch is what turns them off.
            cmbLagerLxLagerVon.Enabled = False
            cmbLagerLxLagerZu.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Removal needs only a source location, so the target field is disabled and only btnAusbuchen
    ''' stays enabled. "Ausbuchen" replaces the previous mode under the "Lager" setting.
    ''' </summary>
    Private Sub rbAusbuchen_CheckedChanged(sender As Object, e As EventArgs) Handles rbAusbuchen.CheckedChanged
        If rbAusbuchen.Checked Then
            rw.Save("Lager", "Ausbuchen", "")
            AddLogLager("Einstellung Ausbuchung gewählt", 3, frmMain.LogIcons.Info)

            txtumbLagerVon.Enabled = True
            txtumbLagerZu.Enabled = False
            btnEinbuchen.Enabled = False
            btnUmbuchen.Enabled = False
            btnAusbuchen.Enabled = True
            btnKorrektur.Enabled = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Turns CSV rows into a quoted, comma-separated SQL list of article numbers known to
    ''' FK_Artikel. Column ArtikelNr may hold either the article number or the main barcode, and
    ''' both are matched. The database's ArtikelNr is returned, so a barcode resolves to its
    ''' article. Returns an empty string when src is Nothing or empty.
    ''' </summary>
    Private Function Lagerartikelliste(src As String(), ArtikelNr As Integer) As String
        Dim ArtikellistePack As String = String.Empty
        Dim Artikelliste As String = String.Empty
        'Liste aller Artikel sammeln
        If src IsNot Nothing AndAlso src.Count > 0 Then
            For i = 0 To src.Count - 1
                If Not String.IsNullOrEmpty(src(i)) Then
                    Try
                        ' A row too short to have the ArtikelNr column throws here and is skipped
                        ' by the empty catch.
                        Dim bcode As String = SplitCSVString(src(i), 1)(ArtikelNr)
                        If Not String.IsNullOrEmpty(bcode) Then
                            If Not String.IsNullOrEmpty(ArtikellistePack) Then ArtikellistePack &= ","
                            ' Single quotes are doubled for SQL. With ArtikelNr 0, rows "4711;3"
                            ' and "O'Neil;1" build the pack '4711','O''Neil'.
                            ArtikellistePack &= "'" & bcode.Replace("'", "''") & "'"
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
            'passende Artikel aus FK_Artikel laden und SQLliste erstellen
            Dim dt As DataTable = lc.GetTable("SELECT ArtikelNr FROM FK_Artikel WHERE ArtikelNr IN (" & ArtikellistePack & ") OR szHauptbarcode IN (" & ArtikellistePack & ")")
            ' A Nothing table leaves the result empty.
            If dt IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    If Not String.IsNullOrEmpty(Artikelliste) Then Artikelliste &= ","
                    ' Each found article number is quoted again so the result can go straight into
                    ' another IN clause.
                    Artikelliste &= "'" & dr("ArtikelNr") & "'"
                Next
            End If
        End If
        Return Artikelliste
    End Function

    ''' <summary>
    ''' Merges CSV rows so that rows with the same article, whose fields Feldvergleich accepts,
    ''' collapse into one row with the Menge column summed. All column parameters are zero-based
    ''' indexes. Works in three passes: validate and log, find the first usable row, then merge or
    ''' append every later row. The standard location may be appended to rows of src in place, and
    ''' the caller's array sees that change.
    ''' </summary>
    Private Function LagerArtikelZusammenfassen(src As String(), ArtikelNr As Integer, Charge As Integer, Menge As Integer, Lager As Integer,
                                                Datum As Integer, Seriennummer As Integer) As String()
        ' tmp collects the merged rows. It starts with one slot for the first usable row and grows
        ' by one for each row that is not merged.
        Dim tmp(0) As String

        If src IsNot Nothing AndAlso src.Count > 0 Then
            'Spaltenzeilen prüfen
            For i = 0 To src.Count - 1
                If Not String.IsNullOrEmpty(src(i)) Then
                    Try
                        ' MaxFelder is the highest column index any configured field needs, so a
                        ' row that cannot be indexed there is too short. For import type 0 only
                        ' index 2, i.e. three columns, is required.
                        Dim MaxFelder As Integer = Math.Max(Math.Max(Math.Max(Math.Max(Menge, ArtikelNr), Datum), Lager), Charge)
                        If selectedProfile.DatensammlerimportTyp = 0 Then MaxFelder = 2
                        'Wenn Standardlagerort vorhanden und Spaltenanzahl = Lager, dann Lagerort ergänzen
                        If SplitCSVString(src(i), 1).Count = Lager AndAlso Not String.IsNullOrEmpty(selectedProfile.ChargengererierungStandardLagerort) Then
                            ' A row whose field count equals the Lager index lacks exactly the
                            ' location column, so the profile's standard location is appended.
                            ' With Lager 3, the row "4711;5;ch1" gains a fourth field. Because src
                            ' itself changes, the later passes see the completed row.
                            src(i) &= csvTrennzeichen() & selectedProfile.ChargengererierungStandardLagerort
                        End If
                        'Wert ermitteln
                        Dim letztesFeld As String = SplitCSVString(src(i), 1)(MaxFelder)
                    Catch ex As Exception
                        'Ausgabe in log
                        AddLogLager(src(i) & " -- Zeile " & i + 1 & " Fehler in Spaltenanzahl", i + 1, frmMain.LogIcons.Error)
                    End Try
                    ' An empty article column is only logged; the row stays in src and the later
                    ' passes skip it.
                    If String.IsNullOrEmpty(SplitCSVString(src(i), 1)(ArtikelNr).Trim) Then
                        'Ausgabe in log
                        AddLogLager(src(i) & " -- Zeile " & i + 1 & " Artikel/EAN fehlt", i + 1, frmMain.LogIcons.Error)
                    End If
                End If
            Next
            'erste befüllte Zeile finden
            Dim iStart As Integer
            ' Pass two: the first row with enough columns and a non-empty article seeds tmp(0). If
            ' no row qualifies, iStart stays 0.
            For i = 0 To src.Count - 1
                If Not String.IsNullOrEmpty(src(i)) Then
                    Try
                        Dim MaxFelder As Integer = Math.Max(Math.Max(Math.Max(Math.Max(Menge, ArtikelNr), Datum), Lager), Charge)
                        If selectedProfile.DatensammlerimportTyp = 0 Then MaxFelder = 2
                        Dim letztesFeld As String = SplitCSVString(src(i), 1)(MaxFelder)
                    Catch ex As Exception
                        Continue For
                    End Try
                    If Not String.IsNullOrEmpty(SplitCSVString(src(i), 1)(ArtikelNr).Trim) Then
                        'Ersteinmal die erste Zeile kopieren
                        tmp(0) = src(i)
                        'falls in erster Zeile nur noch Artikel --> um Menge 1 erweitern
                        If SplitCSVString(tmp(0), 1).Count = 1 Then
                            ' A row holding only an article gets an implicit quantity of 1, using
                            ' the profile separator (0 comma, 1 semicolon, 2 tab). For
                            ' Trennzeichen 1, "4711" becomes "4711;1".
                            Select Case selectedProfile.Trennzeichen
                                Case 0
                                    tmp(0) &= ",1"
                                Case 1
                                    tmp(0) &= ";1"
                                Case 2
                                    tmp(0) &= vbTab & "1"
                            End Select
                        End If
                        ' Merging starts after this row, so any rows before it are not carried
                        ' into the result.
                        iStart = i
                        Exit For
                    End If
                End If
            Next
            'alles nach der ersten zeile verarbeiten
            For i = iStart + 1 To src.Count - 1
                If Not String.IsNullOrEmpty(src(i)) Then
                    Try
                        Dim MaxFelder As Integer = Math.Max(Math.Max(Math.Max(Math.Max(Menge, ArtikelNr), Datum), Lager), Charge)
                        If selectedProfile.DatensammlerimportTyp = 0 Then MaxFelder = 2
                        Dim letztesFeld As String = SplitCSVString(src(i), 1)(MaxFelder)
                    Catch ex As Exception
                        Continue For
                    End Try
                    If Not String.IsNullOrEmpty(SplitCSVString(src(i), 1)(ArtikelNr).Trim) Then
                        AddLogLager("bearbeite Artikel " & SplitCSVString(src(i), 1)(0), "", frmMain.LogIcons.Info)
                        ' DoEvents lets the form repaint and show the log entry while long lists
                        ' are processed.
                        Application.DoEvents()
                        ' added stays True unless the row is merged into an existing entry. A
                        ' merged row must not also be appended.
                        Dim added As Boolean = True
                        For i2 = 0 To tmp.Count - 1
                            If Not String.IsNullOrEmpty(src(i)) Then
                                ' Only the first tmp entry with the same article value and
                                ' matching fields receives the row. The Exit For below stops the
                                ' search there.
                                If SplitCSVString(src(i), 1)(ArtikelNr) = SplitCSVString(tmp(i2), 1)(ArtikelNr) Then
                                    'CSV Vergleich
                                    If Feldvergleich(src(i), tmp(i2), Menge) Then
                                        'Spalten auftrennen
                                        Dim Spaltenliste() As String = SplitCSVString(tmp(i2), 1)
                                        'Spaltenlistencheck
                                        If Spaltenliste.Count = 1 Then
                                            ' A one-column entry is widened to article plus
                                            ' quantity 1 before summing.
                                            ReDim Preserve Spaltenliste(1)
                                            Spaltenliste(1) = 1
                                        End If
                                        'alte Zeile löschen
                                        tmp(i2) = String.Empty
                                        'neue Zeile erstellen
                                        For iSpaltenliste = 0 To Spaltenliste.Count - 1
                                            If iSpaltenliste = Menge Then
                                                Try
                                                    ' Both quantities have "." replaced by "," before
                                                    ' CDbl, so a decimal point and a decimal comma parse
                                                    ' alike under a comma-decimal culture. For example,
                                                    ' 2 and 3.5 give 5,5.
                                                    Spaltenliste(iSpaltenliste) = CDbl(Spaltenliste(iSpaltenliste).Replace(".", ",")) + CDbl(SplitCSVString(src(i), 1)(Menge).Replace(".", ","))
                                                Catch ex As Exception
                                                    ' If either quantity cannot be converted, the stored
                                                    ' quantity is raised by 1 instead, counting the row
                                                    ' as one piece.
                                                    Spaltenliste(iSpaltenliste) += 1
                                                End Try
                                            End If
                                            If iSpaltenliste < Spaltenliste.Count Then
                                                Select Case selectedProfile.Trennzeichen
                                                    Case 0
                                                        tmp(i2) &= Spaltenliste(iSpaltenliste)
                                                    Case 1
                                                        tmp(i2) &= Spaltenliste(iSpaltenliste)
                                                    Case 2
                                                        tmp(i2) &= Spaltenliste(iSpaltenliste)
                                                End Select
                                            End If
                                            If iSpaltenliste < Spaltenliste.Count - 1 Then
                                                ' A separator is added only between fields, so the
                                                ' rebuilt row has no trailing separator and keeps
                                                ' its original column order.
                                                Select Case selectedProfile.Trennzeichen
                                                    Case 0
                                                        tmp(i2) &= ","
                                                    Case 1
                                                        tmp(i2) &= ";"
                                                    Case 2
                                                        tmp(i2) &= vbTab
                                                End Select
                                            End If
                                        Next
                                        added = False
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        ' A row with a new article, or with fields that Feldvergleich rejects, is
                        ' appended to the end of tmp.
                        If added = True AndAlso Not String.IsNullOrEmpty(src(i)) Then
                            ReDim Preserve tmp(tmp.Count)
                            tmp(tmp.Count - 1) = src(i)
                        End If
                    End If
                End If
            Next
        Else
            ' With no input, src is returned as given (Nothing or an empty array) after logging.
            AddLogLager("keine Datensätze vorhanden", "", frmMain.LogIcons.Error)
            Return src
        End If

        Return tmp
    End Function

    ''' <summary>
    ''' When lexV is 2018 or more, fills the three warehouse combos with "Name (lId)" entries from
    ''' FK_Lager and restores each saved id. Otherwise only cmbLagerLxLager is hidden.
    ''' </summary>
    Private Sub GetcmbLagerLxLager()
        If lexV >= 2018 Then
            'Einstellungen lesen
            cmbLagerLxLager.DataSource = lc.GetTable("SELECT lId, Name + ' (' + LTRIM(STR(lId)) + ')' AS Name FROM FK_Lager")
            cmbLagerLxLager.DisplayMember = "Name"
            cmbLagerLxLager.Visible = True

            cmbLagerLxLagerVon.DataSource = lc.GetTable("SELECT lId, Name + ' (' + LTRIM(STR(lId)) + ')' AS Name FROM FK_Lager")
            cmbLagerLxLagerVon.DisplayMember = "Name"
            cmbLagerLxLagerVon.Visible = True

            cmbLagerLxLagerZu.DataSource = lc.GetTable("SELECT lId, Name + ' (' + LTRIM(STR(lId)) + ')' AS Name FROM FK_Lager")
            cmbLagerLxLagerZu.DisplayMember = "Name"
            cmbLagerLxLagerZu.Visible = True

            Try
                ' The id saved under lLagerId is compared row by row. When no row matches, the
                ' loop reaches index Rows.Count and the access throws. The catch then selects the
                ' first entry, and an empty list is ignored by the inner catch.
                For i As Integer = 0 To cmbLagerLxLager.DataSource.Rows.Count
                    If cmbLagerLxLager.DataSource.Rows(i).Item("lId") = rw.Read("lLagerId", 1, "") Then
                        cmbLagerLxLager.SelectedIndex = i
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Try
                    cmbLagerLxLager.SelectedIndex = 0
                Catch

                End Try
            End Try

            Try
                ' Same restore for the source warehouse, using the setting lLagerIdVon.
                For i As Integer = 0 To cmbLagerLxLagerVon.DataSource.Rows.Count
                    If cmbLagerLxLagerVon.DataSource.Rows(i).Item("lId") = rw.Read("lLagerIdVon", 1, "") Then
                        cmbLagerLxLagerVon.SelectedIndex = i
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Try
                    cmbLagerLxLagerVon.SelectedIndex = 0
                Catch

                End Try
            End Try

            Try
                ' Same restore for the target warehouse, using the setting lLagerIdZu.
                For i As Integer = 0 To cmbLagerLxLagerZu.DataSource.Rows.Count
                    If cmbLagerLxLagerZu.DataSource.Rows(i).Item("lId") = rw.Read("lLagerIdZu", 1, "") Then
                        cmbLagerLxLagerZu.SelectedIndex = i
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Try
                    cmbLagerLxLagerZu.SelectedIndex = 0
                Catch

                End Try
            End Try
        Else
            cmbLagerLxLager.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the selected lId when the dropdown closes. GetcmbLagerLxLager reads it back.
    ''' </summary>
    Private Sub cmbLagerLxLager_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLagerLxLager.DropDownClosed
        rw.Save("lLagerId", cmbLagerLxLager.SelectedItem("lId"), "")
    End Sub

    Private Sub cmbLagerLxLagerVon_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLagerLxLagerVon.DropDownClosed
        ' Stores the source warehouse id under lLagerIdVon for the next restore.
        rw.Save("lLagerIdVon", cmbLagerLxLagerVon.SelectedItem("lId"), "")
    End Sub

    Private Sub cmbLagerLxLagerZu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLagerLxLagerZu.DropDownClosed
        ' Stores the target warehouse id under lLagerIdZu for the next restore.
        rw.Save("lLagerIdZu", cmbLagerLxLagerZu.SelectedItem("lId"), "")
    End Sub

    ''' <summary>
    ''' Article-label mode hides all booking radios and buttons and shows only the print button.
    ''' txtumbLagerVon is relabelled as the Charge input and stays enabled. txtumbLagerZu is hidden.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged_1(sender As Object, e As EventArgs) Handles rbnArtikeletiketten.CheckedChanged
        rbEinbuchen.Visible = Not rbnArtikeletiketten.Checked
        rbAusbuchen.Visible = Not rbnArtikeletiketten.Checked
        rbUmbuchen.Visible = Not rbnArtikeletiketten.Checked
        rbnKorrektur.Visible = Not rbnArtikeletiketten.Checked
        btnKorrektur.Visible = Not rbnArtikeletiketten.Checked
        btnEinbuchen.Visible = Not rbnArtikeletiketten.Checked
        btnAusbuchen.Visible = Not rbnArtikeletiketten.Checked
        btnUmbuchen.Visible = Not rbnArtikeletiketten.Checked
        btnPrintArtikeletikett.Visible = rbnArtikeletiketten.Checked
        Label10.Visible = Not rbnArtikeletiketten.Checked
        txtumbLagerZu.Visible = Not rbnArtikeletiketten.Checked
        txtumbLagerZu.Enabled = Not rbnArtikeletiketten.Checked AndAlso Not rbAusbuchen.Checked

        txtumbLagerVon.Enabled = rbnArtikeletiketten.Checked OrElse rbAusbuchen.Checked
        If rbnArtikeletiketten.Checked Then
            Label9.Text = "Charge"
            ' Checking removal mode runs rbAusbuchen_CheckedChanged, which saves "Ausbuchen",
            ' enables txtumbLagerVon and disables txtumbLagerZu.
            rbAusbuchen.Checked = True
        Else
            Label9.Text = "von Lager"
        End If
    End Sub

    ''' <summary>
    ''' Prints labels only with an article and a positive numeric quantity. In this mode
    ''' txtumbLagerVon holds the charge.
    ''' </summary>
    Private Sub btnPrintArtikeletikett_Click(sender As Object, e As EventArgs) Handles btnPrintArtikeletikett.Click
        If Not String.IsNullOrEmpty(txtumbArtikel.Text) Then
            If IsNumeric(txtumbMenge.Text) AndAlso CDbl(txtumbMenge.Text) > 0 Then
                AddLogLager("Artikeletiketten für Artikel " & txtumbArtikel.Text & " werden erstellt", "", frmMain.LogIcons.Info)
                'Artikeletiketten drucken
                frmEtikett.PrintArtikeletiketten(txtumbArtikel.Text, txtumbLagerVon.Text, CInt(txtumbMenge.Text), Nothing, selectedProfile.PrintAuto, selectedProfile.Printer2, selectedProfile.FOPEtikettenVorlage)
                ' The form is reset only after a print request has been issued.
                Verwerfen()
            Else
                AddLogLager("Es wurde keine Artikelnummer angegeben", "", frmMain.LogIcons.Error)
            End If
        Else
            AddLogLager("Es wurde keine Artikelnummer angegeben", "", frmMain.LogIcons.Error)
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens in the last used folder, and the chosen file's folder is stored for the
    ''' next time.
    ''' </summary>
    Private Sub btnLagerDateiLaden_Click(sender As Object, e As EventArgs) Handles btnLagerDateiLaden.Click
        'Daten einlesen
        frmMain.OpenFileDialog.InitialDirectory = rw.Read("OpenFileDialog", "", "")
        If (frmMain.OpenFileDialog.ShowDialog = DialogResult.OK) Then
            'Einstellungen verändern
            rw.Save("OpenFileDialog", IO.Path.GetDirectoryName(frmMain.OpenFileDialog.FileName), "")

            ' The file is read as UTF-8 and passed through the string overload of
            ' ConvertToDELayout, which adapts line endings or characters as the profile flag
            ' decides.
            txtLagerInputbox.Text = ConvertToDELayout(IO.File.ReadAllText(frmMain.OpenFileDialog.FileName, System.Text.Encoding.UTF8))
        End If
    End Sub

    ''' <summary>
    ''' Each typed character is replaced before the text box inserts it, because changing e.KeyChar
    ''' changes the character that is added. The profile flag picks the German or English table of
    ''' KeyboardLayout.Keylayout.
    ''' </summary>
    Public Sub ConvertToDELayout(sender As Object, e As KeyPressEventArgs) Handles txtLagerInputbox.KeyPress
        'prüfen ob deutscher Tastaturlayout korrekt geladen wurde
        If selectedProfile.Keyboardlayoutdt Then
            e.KeyChar = KeyboardLayout.Keylayout(e.KeyChar, KeyboardLayout.klayout.de)
        Else
            e.KeyChar = KeyboardLayout.Keylayout(e.KeyChar, KeyboardLayout.klayout.en)
        End If
    End Sub

    Public Function ConvertToDELayout(e As String) As String
        'prüfen ob deutscher Tastaturlayout korrekt geladen wurde
        If selectedProfile.Keyboardlayoutdt Then
            ' With the German flag set, the text is only changed from LF to CRLF line endings, so
            ' the multiline text box shows separate lines.
            Return Replace(e, vbLf, vbCrLf)
        Else
            ' Otherwise each character that sits on a German key is replaced by the character on
            ' the same key of a US layout. For example, z and y swap, ö becomes ; and the shifted
            ' 8, "(", becomes "*". Characters not listed pass through unchanged, and line endings
            ' are not converted in this branch.
            Dim neustr As String = String.Empty
            For Each c As Char In e
                Select Case c
                    Case "^"c
                        c = "`"c
                    Case "ß"c
                        c = "-"c
                    Case "´"c
                        c = "="c
                    Case "°"c
                        c = "~"c
                    Case """"c
                        c = "@"c
                    Case "§"c
                        c = "#"c
                    Case "&"c
                        c = "^"c
                    Case "/"c
                        c = "&"c
                    Case "("c
                        c = "*"c
                    Case ")"c
                        c = "("c
                    Case "="c
                        c = ")"c
                    Case "?"c
                        c = "_"c
                    Case "`"c
                        c = "+"c
                    Case "ü"c
                        c = "["c
                    Case "+"c
                        c = "]"c
                    Case "ö"c
                        c = ";"c
                    Case "ä"c
                        c = "'"c
                    Case "#"c
                        c = "\"c
                    Case "-"c
                        c = "/"c
                    Case "Ü"c
                        c = "{"c
                    Case "*"c
                        c = "}"c
                    Case "Ö"c
                        c = ":"c
                    Case "Ä"c
                        c = """"c
                    Case "z"c
                        c = "y"c
                    Case "y"c
                        c = "z"c
                    Case "Z"c
                        c = "Y"c
                    Case "Y"c
                        c = "Z"c
                    Case ";"c
                        c = "<"c
                    Case ":"c
                        c = ">"c
                    Case "_"c
                        c = "?"c
                    Case "'"c
                        c = "|"c
                End Select
                neustr &= c.ToString
            Next
            Return neustr
        End If

    End Function
End Class
