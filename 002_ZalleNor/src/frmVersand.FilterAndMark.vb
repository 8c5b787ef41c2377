' Loads one order into the shipping grid so that its recipient address, package weight, package
' count, shipping type and label flag can be checked and edited before labels are made. It also
' handles the surrounding controls: mark toggling, the date range pickers, profile options and the
' shipment-closing XML export. RefreshDatagrid hides the filter controls through
' v_visibility(False) before it queries FK_Auftrag. It binds the result, appends four unbound
' columns and then fills each row from the profile in main.selectedProfile and from further LC
' queries. Option Strict Off matters here, because cell and DataRow values (Object) are compared,
' rounded and concatenated through late binding.
Option Strict Off
Imports LexCom.cTools
Imports ZalleNor.Vandar_Sdk
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Globalization.CultureInfo
Imports RestSharp
Imports s2industries.ZUGFeRD

Partial Public Class frmVersand
    Inherits System.Windows.Forms.Form

    'Aktualisieren des Datagridview
    Private Sub RefreshDatagrid(ByVal AuftragsNr As String, ByVal AuftragsKennung As String, ByVal wiederzurückspringen As Boolean, ByVal Paketanzahl As Integer)
        Dim dgvCol As DataGridViewColumn

        v_visibility(False)

        Dim felder As String


        felder = "SheetNr, AuftragsNr, AuftragsKennung, KundenNr, KundenMatchcode, BestellNr, Konditionen_Lieferart, Anschrift_Anrede, Anschrift_Firma, " &
            "Anschrift_Name, Anschrift_Vorname, Anschrift_Zusatz, Anschrift_Ansprech, Anschrift_Strasse, Anschrift_HausNr, Anschrift_Ort, " &
            "Anschrift_Plz, Anschrift_Land, Anschrift_Tel1, Anschrift_Tel2, Anschrift_Fax, " &
            "Anschrift_Email, szUserdefined1, szUserdefined2, szUserdefined3, szUserdefined4, szUserdefined5, szUserdefined6, tsLieferTermin, Summen_gesamt"
        Dim sql As String = ""

        If main.selectedProfile.v_Produktzuweisung_FreifeldChk = True Then

            ' Single quotes are doubled so the values stay inside the SQL string literals, and
            ' appending "" turns a Nothing argument into an empty string before Replace runs.
            sql = "SELECT " & felder & " FROM FK_Auftrag WHERE AuftragsKennung = '" & (AuftragsKennung & "").Replace("'", "''") & "' AND AuftragsNr = '" & (AuftragsNr & "").Replace("'", "''") & "'"

        Else
            sql = "SELECT " & felder & " FROM FK_Auftrag WHERE AuftragsKennung = '" & (AuftragsKennung & "").Replace("'", "''") & "' AND AuftragsNr = '" & (AuftragsNr & "").Replace("'", "''") & "'"

        End If

        ' The grid is unbound first because a data-bound DataGridView does not allow Rows.Clear,
        ' so clearing rows and columns only works after this line.
        dgvVersand.DataSource = Nothing

        dgvVersand.Rows.Clear()
        dgvVersand.Columns.Clear()

        ' The query result becomes the bound source, so every field listed in felder becomes a
        ' grid column that later code can read by name, even when it is hidden.
        dgvVersand.DataSource = main.FixTable(main.lc.GetTable(sql))

        ' Gewicht and Paketmenge are unbound columns added after binding, so their values exist
        ' only in the grid and are computed per row further down.
        Dim colVersandpaketgew As New DataGridViewTextBoxColumn
        colVersandpaketgew.Name = "Gewicht"
        colVersandpaketgew.HeaderText = "Gesamtgewicht Pakete (kg)"
        colVersandpaketgew.ValueType = GetType(Double)
        dgvVersand.Columns.Add(colVersandpaketgew)

        Dim colVersandpaketanz As New DataGridViewTextBoxColumn
        colVersandpaketanz.Name = "Paketmenge"
        colVersandpaketanz.HeaderText = "Paketmenge"
        colVersandpaketanz.ValueType = GetType(Integer)
        dgvVersand.Columns.Add(colVersandpaketanz)

        'Versandliste erstellen und variablen füllen
        Dim colVersandart As New DataGridViewComboBoxColumn
        With colVersandart
            .Name = "Versandtyp"
            .HeaderText = "Versandtyp"
            .DropDownWidth = 150
            .MaxDropDownItems = 10
            .FlatStyle = FlatStyle.System
            ' With ValueMember set to "id", a Versandtyp cell holds an id rather than display
            ' text, so anything assigned to it later must match an id in this list.
            .DataSource = Versandart.GetVersandarten(Versandart.VersandFirma.all_enabled)
            .ValueMember = "id"
            .DisplayMember = "Anzeige"
        End With
        dgvVersand.Columns.Add(colVersandart)

        Dim colEtikett As New DataGridViewCheckBoxColumn
        With colEtikett
            .Name = "Etikett"
            .HeaderText = "Label"
            .FlatStyle = FlatStyle.System
            .Width = 80
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        End With
        dgvVersand.Columns.Add(colEtikett)

        Try
            ' Only the listed columns stay visible, and every other query column is hidden.
            ' KundenNr, Konditionen_Lieferart and the szUserdefined fields stay readable in the
            ' row for the lookups below. Any exception while styling is caught and ignored, so
            ' filling the rows still proceeds.
            For Each dgvCol In dgvVersand.Columns

                Select Case dgvCol.Name
                    Case "AuftragsNr"
                        dgvCol.HeaderText = "Beleg"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = True
                        dgvCol.MinimumWidth = 80
                        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "BestellNr"
                        dgvCol.HeaderText = "Bestellnr"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = True
                        dgvCol.MinimumWidth = 80
                        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "KundenMatchcode"
                        dgvCol.HeaderText = "Matchcode"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = True
                    Case "Anschrift_Plz"
                        dgvCol.HeaderText = "PLZ"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                        dgvCol.MinimumWidth = 80
                        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "Anschrift_Ort"
                        dgvCol.HeaderText = "Ort"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                    Case "Anschrift_Land"
                        dgvCol.HeaderText = "Land"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                    Case "Anschrift_Strasse"
                        dgvCol.HeaderText = "Strasse"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                    Case "Anschrift_HausNr"
                        dgvCol.HeaderText = "Nr"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                        dgvCol.MinimumWidth = 80
                        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "Etikett"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                    Case "Versandtyp"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                        dgvCol.MinimumWidth = 150
                        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "Gewicht"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                        dgvCol.MinimumWidth = 80
                        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Case "Paketmenge"
                        dgvCol.Visible = True
                        dgvCol.ReadOnly = False
                        dgvCol.MinimumWidth = 80
                        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None

                    Case Else
                        dgvCol.Visible = False

                End Select
            Next
        Catch ex As Exception

        End Try

        ' Each row gets a weight, a package count, a shipping type, a marked label flag and,
        ' depending on profile options, a replacement address and email.
        For Each rw As DataGridViewRow In dgvVersand.Rows
            'Paketgewicht errechnen anhand der im LC hinterlegten Artikelgewichte ** Kg **
            If main.selectedProfile.v_FestgewichtChk Then
                rw.Cells("Gewicht").Value = main.selectedProfile.v_Festgewicht
            Else
                ' When no fixed weight is set, the weight is the sum of unit weight times quantity
                ' over the order positions, rounded to four decimals. For example, 2 × 0.35 kg
                ' plus 3 × 1.2 kg gives 4.3.
                rw.Cells("Gewicht").Value = Math.Round(main.lc.GetValue("SELECT SUM(Artikel_kg_Einheit * Artikel_Menge) AS Gewicht FROM FK_AuftragPos WHERE AuftragsKennung = '" & Convert.ToString(rw.Cells("AuftragsKennung").Value).Replace("'", "''") & "' AND AuftragsNr = '" & Convert.ToString(rw.Cells("AuftragsNr").Value).Replace("'", "''") & "'"), 4)
            End If

            ' The package count can come from a user-defined field whose number is stored in the
            ' profile. For example, a value of 3 makes the code read szUserdefined3.
            If main.selectedProfile.v_PaketanzahlZuweisung_FreifeldChk Then
                ' AndAlso ensures the "> 0" comparison only runs on numeric text. CInt then rounds
                ' any fraction, so "2.5" becomes 2.
                If IsNumeric(rw.Cells("szUserdefined" & main.selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value) AndAlso rw.Cells("szUserdefined" & main.selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value > 0 Then
                    rw.Cells("Paketmenge").Value = CInt(rw.Cells("szUserdefined" & main.selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value)
                Else
                    ' Non-numeric or non-positive content such as "zwei" or "0" is logged and
                    ' replaced by 1. An empty field falls back to 1 silently.
                    If Not String.IsNullOrEmpty(rw.Cells("szUserdefined" & main.selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value) Then
                        AddVersandLog("Auslesen der Paketanzahl aus Auftrag " & rw.Cells("AuftragsNr").Value & " fehlerhaft. Im Freifeld " & main.selectedProfile.v_PaketanzahlZuweisung_Freifeld & " befindet sich der Text " & rw.Cells("szUserdefined" & main.selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value & ", Paketanzahl wird auf 1 gesetzt", frmMain.LogIcons.Error)
                    End If
                    rw.Cells("Paketmenge").Value = 1
                End If
            Else
                ' Without the free-field option, every row gets the package count passed in by the
                ' caller.
                rw.Cells("Paketmenge").Value = Paketanzahl
            End If


            ' The shipping type is matched either from the configured user-defined field or from
            ' the order's delivery condition. If matching throws, the exception is swallowed and
            ' the cell keeps whatever value it had.
            Try
                If main.selectedProfile.v_Produktzuweisung_FreifeldChk Then

                    rw.Cells("Versandtyp").Value = Versandart.GetVersandartMatchKennung(rw.Cells("szUserdefined" & main.selectedProfile.v_Produktzuweisung_Freifeld).Value)

                Else
                    rw.Cells("Versandtyp").Value = Versandart.GetVersandartMatch(rw.Cells("Konditionen_Lieferart").Value)
                End If
            Catch ex As Exception

            End Try
            ' Every loaded row starts marked for label creation, and btnMark or a checkbox edit
            ' can change that.
            rw.Cells("Etikett").Value = True

            If main.selectedProfile.v_ersteLieferadresse Then
                ' The customer master row is fetched by KundenNr. A non-empty Liefer_Plz in it is
                ' taken as the sign that the customer has a separate delivery address.
                Dim kundrw As DataRow = main.lc.GetRow("SELECT * FROM FK_Kunde WHERE KundenNr = '" & Convert.ToString(rw.Cells("KundenNr").Value).Replace("'", "''") & "'")

                If Not String.IsNullOrEmpty(kundrw("Liefer_Plz")) Then

                    ' The email is chosen as the first valid one in this order: Liefer_Email, then
                    ' Liefer_Email2, then Anschrift_Email2 (only with v_chkVersand2teRGEmail),
                    ' then Anschrift_Email. Each step overwrites the cell only while the current
                    ' value is still invalid, and if none is valid the cell is cleared.
                    rw.Cells("Anschrift_Email").Value = kundrw("Liefer_Email")
                    If Not RegexUtilities.IsValidEmail(rw.Cells("Anschrift_Email").Value) Then
                        rw.Cells("Anschrift_Email").Value = kundrw("Liefer_Email2")
                    End If

                    'Prüfen ob Email von RG Adresse 2te Email 
                    If Not RegexUtilities.IsValidEmail(rw.Cells("Anschrift_Email").Value) And main.selectedProfile.v_chkVersand2teRGEmail Then
                        rw.Cells("Anschrift_Email").Value = kundrw("Anschrift_Email2")
                    End If

                    'Prüfen ob Email von RG Adresse
                    If Not RegexUtilities.IsValidEmail(rw.Cells("Anschrift_Email").Value) Then
                        rw.Cells("Anschrift_Email").Value = kundrw("Anschrift_Email")
                    End If
                    If Not RegexUtilities.IsValidEmail(rw.Cells("Anschrift_Email").Value) Then
                        rw.Cells("Anschrift_Email").Value = String.Empty
                    End If

                    'Abfragen der Lieferadresse
                    rw.Cells("Anschrift_Anrede").Value = kundrw("Liefer_Anrede")
                    ' All visible and hidden address cells are overwritten with the customer's
                    ' delivery address, replacing the address that came from the order.
                    rw.Cells("Anschrift_Ansprech").Value = kundrw("Liefer_Ansprech")
                    rw.Cells("Anschrift_Tel1").Value = kundrw("Liefer_Tel1")
                    rw.Cells("Anschrift_Tel2").Value = kundrw("Liefer_Tel2")
                    rw.Cells("Anschrift_Fax").Value = kundrw("Liefer_Fax")
                    rw.Cells("Anschrift_Ort").Value = kundrw("Liefer_Ort")
                    rw.Cells("Anschrift_Plz").Value = kundrw("Liefer_Plz")
                    rw.Cells("Anschrift_Strasse").Value = kundrw("Liefer_Strasse")
                    rw.Cells("Anschrift_HausNr").Value = kundrw("Liefer_HausNr")
                    rw.Cells("Anschrift_Land").Value = kundrw("Liefer_Land")
                    rw.Cells("Anschrift_Firma").Value = kundrw("Liefer_Firma")
                    rw.Cells("Anschrift_Vorname").Value = kundrw("Liefer_Vorname")
                    rw.Cells("Anschrift_Name").Value = kundrw("Liefer_Name")
                    rw.Cells("Anschrift_Zusatz").Value = kundrw("Liefer_Zusatz")

                Else
                    'Adresse aus Kundenstamm
                    If main.selectedProfile.v_chkVersand2teRGEmail AndAlso RegexUtilities.IsValidEmail(kundrw("Anschrift_Email2")) Then
                        rw.Cells("Anschrift_Email").Value = kundrw("Anschrift_Email2")
                    ElseIf main.selectedProfile.v_chkVersandRGEmail AndAlso RegexUtilities.IsValidEmail(kundrw("Anschrift_Email")) Then 'Anschrift_Email
                        rw.Cells("Anschrift_Email").Value = kundrw("Anschrift_Email")
                    Else

                        If Not RegexUtilities.IsValidEmail(rw.Cells("Anschrift_Email").Value) Then
                            rw.Cells("Anschrift_Email").Value = String.Empty
                        End If

                    End If

                End If
            End If
            If main.selectedProfile.v_fehlenderLiefernameAnsprechpartner Then
                ' This only runs when first and last name are both empty but a contact person is
                ' present. The contact text is then split into at most three parts on single
                ' spaces, and the last part takes the remainder.
                If String.IsNullOrEmpty(rw.Cells("Anschrift_Vorname").Value & rw.Cells("Anschrift_Name").Value) AndAlso Not String.IsNullOrEmpty(rw.Cells("Anschrift_Ansprech").Value) Then
                    Dim pieces() As String = Split(rw.Cells("Anschrift_Ansprech").Value.ToString(), " ", 3)
                    Select Case pieces.Count
                        Case 1
                            rw.Cells("Anschrift_Name").Value = rw.Cells("Anschrift_Ansprech").Value
                        Case 2
                            rw.Cells("Anschrift_Vorname").Value = pieces(0)
                            rw.Cells("Anschrift_Name").Value = pieces(1)
                        Case Else
                            ' For example, "Dr. Max Muster" gives first name "Dr. Max" and last
                            ' name "Muster". "Hans Peter Maier Schulz" gives first name "Hans
                            ' Peter" and last name "Maier Schulz", because of the split limit.
                            rw.Cells("Anschrift_Vorname").Value = pieces(0) & " " & pieces(1)
                            rw.Cells("Anschrift_Name").Value = pieces(2)
                    End Select
                End If
            End If
        Next
    End Sub

    Private Sub btnAbsender_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the sender form through its default instance.
        frmAbsender.Show()

    End Sub
    Private Sub btnAktualisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAktualisieren.Click
        RefreshDatagrid()
    End Sub


    Private Sub chkohne_Paketmarke_only_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkohne_Paketmarke_only.CheckedChanged
        ' The checkbox state is written straight into the selected profile, so it applies to later
        ' loads that read this option.
        main.selectedProfile.v_Option_frankiert = chkohne_Paketmarke_only.Checked
    End Sub
    Private Sub chkmit_nicht_zugewiesene_Lieferart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkmit_nicht_zugewiesene_Lieferart.CheckedChanged
        main.selectedProfile.v_Option_nicht_zugewiesene_Lieferart = chkmit_nicht_zugewiesene_Lieferart.Checked
    End Sub
    ' change min max end date Beginn/Ende Datum regeln 
    Private Sub DateTimePickerVon_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePickerVon.ValueChanged
        ' The two pickers limit each other so the start can never be after the end. Choosing a
        ' later start date removes earlier dates from the end picker.
        DateTimePickerBis.MinDate = DateTimePickerVon.Value

    End Sub

    Private Sub DateTimePickerBis_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePickerBis.ValueChanged
        DateTimePickerVon.MaxDate = DateTimePickerBis.Value
    End Sub


    ''' <summary>
    ''' Sets the label checkbox of every grid row to the given value.
    ''' </summary>
    Private Sub dgvMark(ByVal mark As Boolean)
        For Each rw As DataGridViewRow In dgvVersand.Rows
            rw.Cells("Etikett").Value = mark
        Next
    End Sub

    'Button Markieren
    Private Sub btnMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMark.Click

        ' The button caption doubles as the toggle state, so the caption texts here must match
        ' exactly or the toggle stops switching.
        If btnMark.Text = "alle markieren" Then
            dgvMark(True)
            btnMark.Text = "Markierung entfernen"
        Else
            dgvMark(False)
            btnMark.Text = "alle markieren"
            ' Removing the marks also clears the order number input when the profile uses
            ' order-number selection.
            If main.selectedProfile.v_SelectionAuftragsNr Then
                Txt_VersandAuftragsNr.Text = String.Empty
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the order filter controls together, and swaps Label16 between the filter
    ''' caption and the editing instructions shown while a single order is loaded.
    ''' </summary>
    Private Sub v_visibility(ByVal visible As Boolean)
        btnAktualisieren.Visible = visible
        btnMark.Visible = visible
        DateTimePickerBis.Visible = visible
        Label17.Visible = visible
        cmbAuftragsart.Visible = visible
        chkmit_nicht_zugewiesene_Lieferart.Visible = visible
        chkohne_Paketmarke_only.Visible = visible
        DateTimePickerVon.Visible = visible
        Label15.Visible = visible
        If visible = True Then
            Label16.Text = "Aufträge von"

        Else
            Label16.Text = "Die Empfänger - Adressdaten und Versand/Packstückangaben können jetzt geprüft und geändert / angepasst werden" & vbNewLine & vbNewLine &
                    "Zum Erstellen des Labels einfach auf 'Versandlabel generieren' klicken"

        End If
    End Sub

    Private Sub MessageShow(ByVal msg As String)
        ' The warning appears only when this profile option is set, and otherwise the message is
        ' discarded.
        If main.selectedProfile.v_chkVersandWeiterfRGPut Then
            MessageBox.Show(msg, "Rechnung", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    Private Sub cmbAbschluss_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAbschluss.SelectedIndexChanged
        ' Persists the selected closing index under the key "Versandabschluss", using main.rw.
        main.rw.Save("Versandabschluss", cmbAbschluss.SelectedIndex, "")
    End Sub

    ''' <summary>
    ''' Builds one parcel entry per shipped order row, numbered from 1, serializes the list to XML
    ''' and returns the target path. With a Nothing or empty table, no parcels are filled but
    ''' serialization is still attempted.
    ''' </summary>
    Private Function ExportVersandabschlussXML(ByVal dt As DataTable, ByVal Paketdienst As String, ByVal datum As String) As String

        Dim xdoc As VersandabschlussXML = New VersandabschlussXML()
        Dim rw As DataRow
        ' The order type code is used as an index into this array, so code 2 with order 4711
        ' becomes "LS 4711". Codes of 4 and above get an error text instead.
        Dim collection As String() = {"AG", "AB", "LS", "RG"}

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            xdoc.Versandliste.Datum = datum
            xdoc.Versandliste.Parcelcount = dt.Rows.Count
            ReDim xdoc.Versandliste.Parcellist(dt.Rows.Count - 1)


            For i = 0 To dt.Rows.Count - 1 'Datatable durch laufen

                rw = main.FixRow(dt.Rows(i))
                If (rw("AuftragsKennung") < 4) Then
                    xdoc.Versandliste.Parcellist(i).AuftragsNo = collection(rw("AuftragsKennung")) & " " & rw("AuftragsNr")
                Else
                    xdoc.Versandliste.Parcellist(i).AuftragsNo = "erkennung fehlerhaft, Auftrag" & rw("AuftragsNr")
                End If

                ' The recipient is the company name plus the first non-empty value of Name,
                ' Anschrift_Ansprech or Anschrift_Zusatz, trimmed so a missing company leaves no
                ' leading space.
                xdoc.Versandliste.Parcellist(i).Empf = rw("Anschrift_Firma")
                If Not String.IsNullOrEmpty(rw("Name")) Then
                    xdoc.Versandliste.Parcellist(i).Empf = (xdoc.Versandliste.Parcellist(i).Empf & " " & rw("Name")).ToString.Trim
                ElseIf Not String.IsNullOrEmpty(rw("Anschrift_Ansprech")) Then
                    xdoc.Versandliste.Parcellist(i).Empf = (xdoc.Versandliste.Parcellist(i).Empf & " " & rw("Anschrift_Ansprech")).ToString.Trim
                ElseIf Not String.IsNullOrEmpty(rw("Anschrift_Zusatz")) Then
                    xdoc.Versandliste.Parcellist(i).Empf = (xdoc.Versandliste.Parcellist(i).Empf & " " & rw("Anschrift_Zusatz")).ToString.Trim
                End If

                xdoc.Versandliste.Parcellist(i).Ort = rw("Anschrift_Ort")
                xdoc.Versandliste.Parcellist(i).ParcelNo = rw("szBemerkung")
                ' The parcel number is extracted from the remark text by removing "Versand-ID "
                ' plus the selected closing item and cutting everything from "Tracking-URL" on.
                ' For example, "Versand-ID DHL 123456 Tracking-URL …" with "DHL" selected yields
                ' "123456".
                xdoc.Versandliste.Parcellist(i).ParcelNo = xdoc.Versandliste.Parcellist(i).ParcelNo.Replace("Versand-ID " & cmbAbschluss.SelectedItem, "").Trim
                If xdoc.Versandliste.Parcellist(i).ParcelNo.Contains("Tracking-URL") Then
                    xdoc.Versandliste.Parcellist(i).ParcelNo = xdoc.Versandliste.Parcellist(i).ParcelNo.Substring(0, xdoc.Versandliste.Parcellist(i).ParcelNo.IndexOf("Tracking-URL")).Trim
                End If

                xdoc.Versandliste.Parcellist(i).PLZ = rw("Anschrift_Plz")
                xdoc.Versandliste.Parcellist(i).PosNo = i + 1
                xdoc.Versandliste.Parcellist(i).Str = rw("Strasse")
                xdoc.Versandliste.Parcellist(i).Versandart = rw("Konditionen_Lieferart")
                ' The country is converted to its two-letter ISO 3166 code.
                xdoc.Versandliste.Parcellist(i).Land = Versandart.GetIsoCode(rw("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)

            Next 'Nächster Datensatz


        End If

        Try
            ' The file name drops colons and spaces from datum, so "14:30 Uhr" becomes "1430Uhr".
            ' A failure is only logged.
            Serializer.SerializeProfile(xdoc, main.selectedProfile.AuftragsExPDFDir & "\Versandabschluss" & Paketdienst & "-" & datum.Replace(":", "").Replace(" ", "") & ".xml", GetType(VersandabschlussXML), "", "", "")
        Catch ex As Exception
            AddVersandLog(ex.Message, frmMain.LogIcons.Error)
        End Try

        ' The same path is returned whether or not serialization succeeded, so callers cannot tell
        ' from the result that the file exists.
        Return main.selectedProfile.AuftragsExPDFDir & "\Versandabschluss" & Paketdienst & "-" & datum.Replace(":", "").Replace(" ", "") & ".xml"

    End Function

End Class
