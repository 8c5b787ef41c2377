' Fills the shipping grid with the orders that match the selected profile and then prepares each
' row for label printing. It builds one SQL query whose sender columns are literal values from the
' profile and whose other columns come from FK_Auftrag. It filters by order type, cancellation,
' either order number or date range, franking and shipping method, and binds the result through
' lc.GetTable and FixTable. Five unbound columns are then added: weight, package count, shipping
' type combo, status image and label checkbox. A per-row pass computes those values and may
' replace sender and recipient data with the customer record from FK_Kunde, before dgvMark(True)
' marks the rows.
Imports System.ComponentModel
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports s2industries.ZUGFeRD
Imports System.Security.Cryptography
Imports System.Linq
Imports Newtonsoft.Json

Partial Public Class frmVersand
    Inherits System.Windows.Forms.Form

    Private Sub RefreshDatagrid()

        ' The closing button and its combo are only offered when the profile enables shipping
        ' closure, and they are hidden again when switching to a profile without it.
        If selectedProfile.v_Versandabschluss Then
            btnAbschluss.Visible = True
            cmbAbschluss.Visible = True
        Else
            btnAbschluss.Visible = False
            cmbAbschluss.Visible = False
        End If

        ' Profile sender data is embedded as string literals, so every result row carries the same
        ' ABS_ columns; the per-row pass can later overwrite them from the customer record. Single
        ' quotes are doubled, so O'Brien becomes 'O''Brien' and stays one literal. Sender fields
        ' with no profile source, such as Anrede, Tel2, Tel3, MobilTel and Fax, start as empty
        ' literals.
        Dim tmp As String = "'' AS ABS_Anrede, " &
                            "'" & Replace(selectedProfile.v_AbsenderFirma, "'", "''") & "' AS ABS_Firma, " &
                            "'" & Replace(selectedProfile.v_AbsenderNachname, "'", "''") & "' AS ABS_Name, " &
                            "'" & Replace(selectedProfile.v_AbsenderVorname, "'", "''") & "' AS ABS_Vorname, " &
                            "'" & Replace(selectedProfile.v_AbsenderFirmenzusatz, "'", "''") & "' AS ABS_Zusatz, " &
                            "'" & Replace(selectedProfile.v_AbsenderKontaktPerson, "'", "''") & "' AS ABS_Ansprech, " &
                            "'" & Replace(selectedProfile.v_AbsenderStrasse, "'", "''") & "' AS ABS_Strasse, " &
                            "'" & Replace(selectedProfile.v_AbsenderHausNr, "'", "''") & "' AS ABS_HausNr, " &
                            "'" & Replace(selectedProfile.v_AbsenderPlz, "'", "''") & "' AS ABS_Plz, " &
                            "'" & Replace(selectedProfile.v_AbsenderOrt, "'", "''") & "' AS ABS_Ort, " &
                            "'" & Replace(selectedProfile.v_AbsenderLand, "'", "''") & "' AS ABS_Land, " &
                            "'" & Replace(selectedProfile.v_AbsenderTel, "'", "''") & "' AS ABS_Tel1, " &
                            "'' AS ABS_Tel2, " &
                            "'' AS ABS_Tel3, " &
                            "'' AS ABS_MobilTel, " &
                            "'' AS ABS_Fax, " &
                            "'" & Replace(selectedProfile.v_AbsenderEMail, "'", "''") & "' AS ABS_Email, "

        ' Anschrift_Tel3 and Anschrift_MobilTel are empty literals, so recipient and ABS_ columns
        ' have the same set of fields. Summen_gesamt is rounded to two decimals in the query, so
        ' 12.3456 arrives as 12.35.
        tmp &= "SheetNr, AuftragsNr, AuftragsKennung, KundenNr, KundenMatchcode, BestellNr, Anschrift_Anrede, Anschrift_Firma, Anschrift_Name, Anschrift_Vorname, Anschrift_Zusatz, Anschrift_Ansprech, Anschrift_Strasse, Anschrift_HausNr, Anschrift_Plz, Anschrift_Ort, Anschrift_Land, Anschrift_Tel1, Anschrift_Tel2, '' AS Anschrift_Tel3, '' AS Anschrift_MobilTel, Anschrift_Fax, Anschrift_Email, szUserdefined1, szUserdefined2, szUserdefined3, szUserdefined4, szUserdefined5, szUserdefined6, tsLieferTermin,ROUND(Summen_gesamt,2) AS Summen_gesamt, bStatus_frankiert, Konditionen_Lieferart, ProjektNr"
        Dim wString As String = ""
        ' Both branches share the base filter and differ in where the shipping method is read
        ' from: a numbered free field (szUserdefinedN) or the Konditionen_Lieferart column.
        If selectedProfile.v_Produktzuweisung_FreifeldChk Then
            'Artikelzuweisung geprüft 
            wString = "SELECT " & tmp & " FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbAuftragsart.SelectedIndex & "' AND bStatus_storniert = 0"
            ' Here either a ticked checkbox or any text in the order number box switches to an
            ' exact order number match; otherwise the date range applies. AuftragsKennung in the
            ' base filter is the combo's selected index written as text, so the combo order must
            ' match the stored codes.
            If chkVersandSucheNachAuftragsNr.Checked = True Or Not String.IsNullOrEmpty(Txt_VersandAuftragsNr.Text) Then 'in Feld wurde eine Auftragsnummer eingegeben 
                wString &= " AND AuftragsNr = '" & Replace(Txt_VersandAuftragsNr.Text, "'", "''") & "'"
            Else
                ' The range runs from midnight of the start day to 23:59:59.999 of the end day, so
                ' picking the same day in both pickers covers that whole day.
                wString &= " AND Datum_erfassung >= '" & DateTimePickerVon.Value.ToString("yyyy-MM-dd 00:00:00.000") & "' AND Datum_erfassung <= '" & DateTimePickerBis.Value.ToString("yyyy-MM-dd 23:59:59.999") & "'"
            End If
            ' Unless the profile allows already franked orders, only orders with bStatus_frankiert
            ' = 0 are listed.
            If selectedProfile.v_Option_frankiert = False Then wString &= " AND bStatus_frankiert = 0"
            If Not selectedProfile.v_Option_nicht_zugewiesene_Lieferart Then
                If Not String.IsNullOrEmpty(Versandart.GetVersandartListKennung) Then
                    ' The configured field number is appended to the column name, so field 3
                    ' filters on szUserdefined3. When the identifier list is empty, no method
                    ' filter is added and all orders of the range appear.
                    wString &= " AND szUserdefined" & selectedProfile.v_Produktzuweisung_Freifeld & " IN (" & Versandart.GetVersandartListKennung & ")"
                End If
            End If
        Else
            wString = "SELECT " & tmp & " FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbAuftragsart.SelectedIndex & "' AND bStatus_storniert = 0"
            ' In VB, And binds tighter than Or, so this reads: checkbox ticked, or (text entered
            ' and Pack2Versand set). A typed number without the checkbox only narrows the search
            ' when the profile has Pack2Versand.
            If chkVersandSucheNachAuftragsNr.Checked = True Or Not String.IsNullOrEmpty(Txt_VersandAuftragsNr.Text) And selectedProfile.Pack2Versand Then
                'in Feld wurde eine Auftragsnummer eingegeben 
                wString &= " AND AuftragsNr = '" & Replace(Txt_VersandAuftragsNr.Text, "'", "''") & "'"
            Else
                wString &= " AND Datum_erfassung >= '" & DateTimePickerVon.Value.ToString("yyyy-MM-dd 00:00:00.000") & "' AND Datum_erfassung <= '" & DateTimePickerBis.Value.ToString("yyyy-MM-dd 23:59:59.999") & "'"
            End If

            If Not selectedProfile.v_Option_frankiert Then wString &= " AND bStatus_frankiert = 0"
            If Not selectedProfile.v_Option_nicht_zugewiesene_Lieferart Then
                ' If the allowed list contains the "< keine >" entry, orders with no delivery
                ' method (NULL) are included as well; IN alone would never match NULL.
                If Versandart.GetVersandartList.Contains("< keine >") Then
                    wString &= " AND (Konditionen_Lieferart IS NULL OR Konditionen_Lieferart IN (" & Versandart.GetVersandartList & "))"
                Else
                    wString &= " AND Konditionen_Lieferart IN (" & Versandart.GetVersandartList & ")"
                End If
            End If
        End If

        ' Rows come sorted by order number, which is also the order the per-row pass and later
        ' marking see them.
        wString &= " ORDER BY AuftragsNr ASC"
        ' The grid is unbound before Rows.Clear, because clearing rows of a data-bound grid
        ' throws. Columns.Clear also removes the unbound columns added by the previous call, so
        ' adding them again below does not duplicate names like "Gewicht".
        dgvVersand.DataSource = Nothing
        dgvVersand.Rows.Clear()
        dgvVersand.Columns.Clear()
        dgvVersand.DataSource = FixTable(lc.GetTable(wString))

        ' Columns added after binding sit to the right of the data columns and have no backing
        ' field; their values are only set in the row loop below.
        Dim gewichtColumn As New DataGridViewTextBoxColumn
        gewichtColumn.Name = "Gewicht"
        gewichtColumn.HeaderText = "Gesamtgewicht"
        gewichtColumn.ValueType = GetType(Decimal)
        ' The stored value stays a plain Decimal; only display changes, e.g. 1.5 shows as "1.500
        ' kg" with the current culture's decimal separator.
        gewichtColumn.DefaultCellStyle.Format = "0.000 kg"
        dgvVersand.Columns.Add(gewichtColumn)

        Dim mengeColumn As New DataGridViewTextBoxColumn
        mengeColumn.Name = "Paketmenge"
        mengeColumn.HeaderText = "Paketmenge"
        mengeColumn.ValueType = GetType(Integer)
        dgvVersand.Columns.Add(mengeColumn)

        Dim typeColumn As New DataGridViewComboBoxColumn
        typeColumn.Name = "Versandtyp"
        typeColumn.HeaderText = "Versandtyp"
        typeColumn.DropDownWidth = 150
        typeColumn.MaxDropDownItems = 10
        typeColumn.FlatStyle = FlatStyle.System
        ' The combo offers every enabled shipping type; a cell holds an "id" from this list, which
        ' the row loop sets through the Versandart match functions.
        typeColumn.DataSource = Versandart.GetVersandarten(Versandart.VersandFirma.all_enabled)
        typeColumn.ValueMember = "id"
        typeColumn.DisplayMember = "Anzeige"
        dgvVersand.Columns.Add(typeColumn)

        Dim statusColumn As New DataGridViewImageColumn
        statusColumn.Name = "Status"
        statusColumn.HeaderText = "Status"
        statusColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        dgvVersand.Columns.Add(statusColumn)

        Dim labelColumn As New DataGridViewCheckBoxColumn
        labelColumn.Name = "Etikett"
        labelColumn.HeaderText = "Label"
        labelColumn.FlatStyle = FlatStyle.System
        labelColumn.Width = 80
        labelColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        dgvVersand.Columns.Add(labelColumn)

        ' Every column not named below falls to Case Else and is hidden. Helper columns such as
        ' SheetNr, KundenNr, the szUserdefined fields, bStatus_frankiert and all ABS_ columns
        ' therefore stay in the row data for later use but are not shown. Any exception while
        ' styling is swallowed, so the grid still fills.
        Try
            For Each c As DataGridViewColumn In dgvVersand.Columns
                Select Case c.Name
                    Case "AuftragsNr"
                        c.HeaderText = "Beleg"
                        c.Visible = True
                        c.ReadOnly = True
                        c.MinimumWidth = 80
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "BestellNr"
                        c.HeaderText = "Bestellnr"
                        c.Visible = True
                        c.ReadOnly = True
                        c.MinimumWidth = 80
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "KundenMatchcode"
                        c.HeaderText = "Matchcode"
                        c.Visible = False
                        c.ReadOnly = True
                    Case "Anschrift_Firma"
                        c.HeaderText = "Firma"
                        c.Visible = True
                        c.ReadOnly = False
                    Case "Anschrift_Name"
                        c.HeaderText = "Name"
                        c.Visible = True
                        c.ReadOnly = False
                    Case "Anschrift_Vorname"
                        c.HeaderText = "Vorname"
                        c.Visible = True
                        c.ReadOnly = False
                    Case "Anschrift_Zusatz"
                        c.HeaderText = "Zusatz"
                        c.Visible = True
                        c.ReadOnly = False
                    Case "Anschrift_Plz"
                        c.HeaderText = "PLZ"
                        c.Visible = True
                        c.ReadOnly = False
                        c.MinimumWidth = 80
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "Anschrift_Ort"
                        c.HeaderText = "Ort"
                        c.Visible = True
                        c.ReadOnly = False
                    Case "Anschrift_Land"
                        c.HeaderText = "Land"
                        c.Visible = True
                        c.ReadOnly = False
                    Case "Anschrift_Strasse"
                        c.HeaderText = "Strasse"
                        c.Visible = True
                        c.ReadOnly = False
                    Case "Anschrift_HausNr"
                        c.HeaderText = "Nr"
                        c.Visible = True
                        c.ReadOnly = False
                        c.MinimumWidth = 80
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "Summen_gesamt"
                        c.HeaderText = "Summe"
                        ' The order total is shown only when the profile's CheckNachnahme flag is
                        ' set, but the column exists either way.
                        If selectedProfile.CheckNachnahme Then
                            c.Visible = True
                        Else
                            c.Visible = False
                        End If

                        ' Displays 12.5 as "12.50 €"; the column stays editable, so a user can
                        ' change the amount per row.
                        c.DefaultCellStyle.Format = "0.00 €"
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        c.ReadOnly = False
                        c.MinimumWidth = 10
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    Case "Konditionen_Lieferart"
                        c.HeaderText = "Lieferart"
                        c.Visible = True
                        c.ReadOnly = True
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    Case "Etikett"
                        c.Visible = True
                        c.ReadOnly = False
                    Case "Versandtyp"
                        c.Visible = True
                        c.ReadOnly = False
                        c.MinimumWidth = 10
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    Case "Gewicht"
                        c.Visible = True
                        c.ReadOnly = False
                        c.MinimumWidth = 10
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                    Case "Paketmenge"
                        c.Visible = True
                        c.ReadOnly = False
                        c.MinimumWidth = 10
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                    Case "Status"
                        c.Visible = True
                    Case Else
                        c.Visible = False
                End Select
            Next
        Catch ex As Exception

        End Try

        ' Per-row pass: each row may issue a weight query and a customer query, so the refresh
        ' time grows with the number of orders listed.
        For Each r As DataGridViewRow In dgvVersand.Rows
            If selectedProfile.v_FestgewichtChk Then
                ' Val reads the leading number with a period as decimal separator, so "2.5" gives
                ' 2.5 and a non-numeric text gives 0.
                r.Cells("Gewicht").Value = Val(selectedProfile.v_Festgewicht)
            Else
                ' Weight is the sum of unit weight times quantity over the order's positions,
                ' matched on both order type and number. For example, 3 × 0.25 plus 2 × 1.1 gives
                ' 2.95. It is rounded to four places here and shown with three.
                r.Cells("Gewicht").Value = Math.Round(lc.GetValue("SELECT SUM(Artikel_kg_Einheit * Artikel_Menge) AS Gewicht FROM FK_AuftragPos WHERE AuftragsKennung = '" & Replace(Convert.ToString(r.Cells("AuftragsKennung").Value), "'", "''") & "' AND AuftragsNr = '" & Replace(Convert.ToString(r.Cells("AuftragsNr").Value), "'", "''") & "'"), 4)
            End If
            ' Image 0 marks an unfranked order and image 1 a franked one; the ImageList order must
            ' keep that meaning.
            If r.Cells("bStatus_frankiert").Value = 0 Then
                r.Cells("Status").Value = ImageListStatus.Images(0)
            Else
                r.Cells("Status").Value = ImageListStatus.Images(1)
            End If
            If selectedProfile.v_PaketanzahlZuweisung_FreifeldChk Then
                ' The package count is taken from the configured free field only if it is numeric
                ' and between 1 and 29, so "3" gives 3. Converting a decimal text rounds to the
                ' nearest even integer, so "2.6" gives 3 and "2.5" gives 2. Any other value, such
                ' as "0", "30" or "abc", falls back to 1.
                If IsNumeric(r.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value) AndAlso r.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value > 0 AndAlso r.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value < 30 Then
                    r.Cells("Paketmenge").Value = CType(r.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value, Integer)
                Else
                    ' Only non-empty invalid values are logged; an empty free field silently gets
                    ' one package.
                    If Not String.IsNullOrEmpty(r.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value) Then
                        AddVersandLog("Auslesen der Paketanzahl aus Auftrag " & r.Cells("AuftragsNr").Value & " fehlerhaft. Im Freifeld " & selectedProfile.v_PaketanzahlZuweisung_Freifeld & " befindet sich der Text " & r.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value & ", Paketanzahl wird auf 1 gesetzt", frmMain.LogIcons.Error)
                    End If
                    r.Cells("Paketmenge").Value = 1
                End If
            Else
                r.Cells("Paketmenge").Value = 1
            End If
            ' A shipping type that cannot be matched leaves the combo cell empty instead of
            ' aborting the refresh; the user then has to choose one by hand.
            Try
                If selectedProfile.v_Produktzuweisung_FreifeldChk Then
                    r.Cells("Versandtyp").Value = Versandart.GetVersandartMatchKennung(r.Cells("szUserdefined" & selectedProfile.v_Produktzuweisung_Freifeld).Value)
                Else
                    r.Cells("Versandtyp").Value = Versandart.GetVersandartMatch(r.Cells("Konditionen_Lieferart").Value)
                End If
            Catch ex As Exception

            End Try
            ' Every listed order starts selected for label printing.
            r.Cells("Etikett").Value = True
            Dim debi As System.Data.DataRow

            ' The customer record is looked up by KundenNr; when none is found, sender and
            ' recipient stay as loaded from the profile and the order.
            debi = lc.GetRow("SELECT * FROM FK_Kunde WHERE KundenNr = '" & Replace(Convert.ToString(r.Cells("KundenNr").Value), "'", "''") & "'")
            If debi IsNot Nothing Then
                If selectedProfile.v_AbsenderIstKunde Then
                    ' The customer replaces the profile as sender only for orders whose free field
                    ' at index + 1 is non-empty; the stored index is zero-based, so index 0 checks
                    ' szUserdefined1.
                    If Not String.IsNullOrEmpty(r.Cells("szUserdefined" & selectedProfile.v_AbsenderIstKundeIdx + 1).Value) Then
                        'Absender
                        r.Cells("ABS_Email").Value = debi("Anschrift_Email")
                        If RegexUtilities.IsValidEmail(r.Cells("ABS_Email").Value) = False Then
                            r.Cells("ABS_Email").Value = debi("Anschrift_Email2")
                        End If
                        If RegexUtilities.IsValidEmail(r.Cells("ABS_Email").Value) = False And selectedProfile.v_chkVersand2teRGEmail = True Then
                            r.Cells("ABS_Email").Value = debi("Anschrift_Email2")
                        End If
                        If RegexUtilities.IsValidEmail(r.Cells("ABS_Email").Value) = False And selectedProfile.v_chkVersandRGEmail = True Then
                            r.Cells("ABS_Email").Value = debi("Anschrift_Email")
                        End If
                        If RegexUtilities.IsValidEmail(r.Cells("ABS_Email").Value) = False Then r.Cells("ABS_Email").Value = String.Empty
                        ' All sender address fields are overwritten from the customer's main
                        ' address, including the phone fields that the query left empty.
                        r.Cells("ABS_Anrede").Value = debi("Anschrift_Anrede")
                        r.Cells("ABS_Ansprech").Value = debi("Anschrift_Ansprech")
                        r.Cells("ABS_Tel1").Value = debi("Anschrift_Tel1")
                        r.Cells("ABS_Tel2").Value = debi("Anschrift_Tel2")
                        r.Cells("ABS_Tel3").Value = debi("Anschrift_Tel3")
                        r.Cells("ABS_MobilTel").Value = debi("Anschrift_MobilTel")
                        r.Cells("ABS_Fax").Value = debi("Anschrift_Fax")
                        r.Cells("ABS_Ort").Value = debi("Anschrift_Ort")
                        r.Cells("ABS_Plz").Value = debi("Anschrift_Plz")
                        r.Cells("ABS_Strasse").Value = debi("Anschrift_Strasse")
                        r.Cells("ABS_HausNr").Value = debi("Anschrift_HausNr")
                        r.Cells("ABS_Land").Value = debi("Anschrift_Land")
                        'Name2
                        r.Cells("ABS_Firma").Value = debi("Anschrift_Firma")
                        r.Cells("ABS_Vorname").Value = debi("Anschrift_Vorname")
                        r.Cells("ABS_Name").Value = debi("Anschrift_Name")
                        r.Cells("ABS_Zusatz").Value = debi("Anschrift_Zusatz")
                    End If
                End If
                ' A non-empty Liefer_Plz is used as the sign that the customer has a separate
                ' delivery address; without it the order's own address is kept.
                If selectedProfile.v_ersteLieferadresse Then
                    If Not String.IsNullOrEmpty(debi("Liefer_Plz")) Then
                        'Liefer Anschrift
                        r.Cells("Anschrift_Email").Value = debi("Liefer_Email")
                        ' The recipient email is tried in this order: delivery email, second
                        ' delivery email, then the billing addresses allowed by the profile flags,
                        ' and finally an empty string.
                        If RegexUtilities.IsValidEmail(r.Cells("Anschrift_Email").Value) = False Then r.Cells("Anschrift_Email").Value = debi("Liefer_Email2")
                        If RegexUtilities.IsValidEmail(r.Cells("Anschrift_Email").Value) = False And selectedProfile.v_chkVersand2teRGEmail = True Then
                            r.Cells("Anschrift_Email").Value = debi("Anschrift_Email2")
                        End If
                        If RegexUtilities.IsValidEmail(r.Cells("Anschrift_Email").Value) = False And selectedProfile.v_chkVersandRGEmail = True Then
                            r.Cells("Anschrift_Email").Value = debi("Anschrift_Email")
                        End If
                        If RegexUtilities.IsValidEmail(r.Cells("Anschrift_Email").Value) = False Then r.Cells("Anschrift_Email").Value = String.Empty
                        ' Anschrift_Tel3 and Anschrift_MobilTel are not copied from the delivery
                        ' address and stay as the empty literals from the query.
                        r.Cells("Anschrift_Anrede").Value = debi("Liefer_Anrede")
                        r.Cells("Anschrift_Ansprech").Value = debi("Liefer_Ansprech")
                        r.Cells("Anschrift_Tel1").Value = debi("Liefer_Tel1")
                        r.Cells("Anschrift_Tel2").Value = debi("Liefer_Tel2")
                        r.Cells("Anschrift_Fax").Value = debi("Liefer_Fax")
                        r.Cells("Anschrift_Ort").Value = debi("Liefer_Ort")
                        r.Cells("Anschrift_Plz").Value = debi("Liefer_Plz")
                        r.Cells("Anschrift_Strasse").Value = debi("Liefer_Strasse")
                        r.Cells("Anschrift_HausNr").Value = debi("Liefer_HausNr")
                        'Name
                        r.Cells("Anschrift_Land").Value = debi("Liefer_Land")
                        r.Cells("Anschrift_Firma").Value = debi("Liefer_Firma")
                        r.Cells("Anschrift_Vorname").Value = debi("Liefer_Vorname")
                        r.Cells("Anschrift_Name").Value = debi("Liefer_Name")
                        r.Cells("Anschrift_Zusatz").Value = debi("Liefer_Zusatz")
                        If String.IsNullOrEmpty(r.Cells("Anschrift_Vorname").Value & r.Cells("Anschrift_Name").Value) Then
                            ' verquickung nicht zweckdienlich
                        End If
                    End If

                Else
                    ' Without a delivery address from the customer, only the recipient email is
                    ' adjusted. For order type index 2, a valid second delivery email is taken
                    ' first when mail2_LS_send is set, but the billing email flags below are
                    ' checked afterwards and can replace it.
                    If cmbAuftragsart.SelectedIndex = 2 Then
                        ' Config check 2nd Email
                        If selectedProfile.mail2_LS_send = True AndAlso RegexUtilities.IsValidEmail(debi("Liefer_Email2")) = True Then
                            r.Cells("Anschrift_Email").Value = debi("Liefer_Email2")
                        End If
                        ' Configcheck auf Auftrags2teEmailadresse
                        If selectedProfile.v_chkVersand2teRGEmail = True AndAlso RegexUtilities.IsValidEmail(debi("Anschrift_Email2")) = True Then
                            r.Cells("Anschrift_Email").Value = debi("Anschrift_Email2")
                        ElseIf selectedProfile.v_chkVersandRGEmail = True AndAlso RegexUtilities.IsValidEmail(debi("Anschrift_Email")) = True Then
                            ' Configcheck auf Auftragsmailadresse, subsidiaer
                            r.Cells("Anschrift_Email").Value = debi("Anschrift_Email")
                        ElseIf RegexUtilities.IsValidEmail(r.Cells("Anschrift_Email").Value) = False Then
                            r.Cells("Anschrift_Email").Value = String.Empty
                        End If
                    Else
                        ' Other order types skip the delivery email step and use only the two
                        ' billing email flags in the same priority.
                        If selectedProfile.v_chkVersand2teRGEmail = True AndAlso RegexUtilities.IsValidEmail(debi("Anschrift_Email2")) = True Then
                            r.Cells("Anschrift_Email").Value = debi("Anschrift_Email2")
                        ElseIf selectedProfile.v_chkVersandRGEmail = True AndAlso RegexUtilities.IsValidEmail(debi("Anschrift_Email")) = True Then
                            r.Cells("Anschrift_Email").Value = debi("Anschrift_Email")
                        ElseIf RegexUtilities.IsValidEmail(r.Cells("Anschrift_Email").Value) = False Then
                            r.Cells("Anschrift_Email").Value = String.Empty
                        End If
                    End If
                End If
            End If
            ' When the recipient has no first or last name, they are derived from the contact
            ' person, and only then.
            If selectedProfile.v_fehlenderLiefernameAnsprechpartner Then
                ' Liefer_Vorname und Liefer_Name werden nicht auf die Anschrift gesetzt
                ' hier werden Anschrift_Vorname und Anschrift_Name via den Ansprechpartner gesetzt wenn diese leer sind
                If String.IsNullOrEmpty((r.Cells("Anschrift_Vorname").Value & r.Cells("Anschrift_Name").Value).ToString.Trim) Then
                    If Not String.IsNullOrEmpty(r.Cells("Anschrift_Ansprech").Value) Then
                        Dim tArray As String()
                        ' Splitting with a limit of 3 keeps everything after the second space in
                        ' the last part. "Anna Berg" gives Anna / Berg. "Anna Lena Berg" gives
                        ' Vorname "Anna Lena" and Name "Berg". "Hans Peter von Berg" gives "Hans
                        ' Peter" and "von Berg".
                        tArray = Split(r.Cells("Anschrift_Ansprech").Value.ToString, " ", 3)
                        Select Case tArray.Count
                            Case 1 ' nur ein Name
                                r.Cells("Anschrift_Name").Value = r.Cells("Anschrift_Ansprech").Value
                            Case 2 ' Vor- und Nachname
                                r.Cells("Anschrift_Vorname").Value = tArray(0)
                                r.Cells("Anschrift_Name").Value = tArray(1)
                            Case Else ' mehr als 2 Nameebstandeteile / Vorname um 1. und 2. Bestandteil ergänzen
                                r.Cells("Anschrift_Vorname").Value = tArray(0) & " " & tArray(1)
                                r.Cells("Anschrift_Name").Value = tArray(2)
                        End Select
                    End If
                End If
            End If

        Next
        ' All rows are marked after loading, and the button label is set to match that marked
        ' state.
        dgvMark(True)
        ' In order number search mode, focus returns to the number box so the next number can be
        ' entered right away.
        If chkVersandSucheNachAuftragsNr.Checked Then Txt_VersandAuftragsNr.Focus()
        btnMark.Text = "Markierung entfernen"
    End Sub
End Class
