Imports System.Net.Http
Imports System.Web.Services.Description
Imports LexCom
Imports Newtonsoft.Json
Imports Renci.SshNet
Imports s2industries.ZUGFeRD
Imports System.Security.Cryptography
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports PdfiumViewer
Imports s2industries.ZUGFeRD.PDF

Partial Public Class frmPack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closes the packing check for the order loaded in the grid. It first rebuilds ordermain.Items
    ''' from the counted grid rows, merging duplicates and assigning batch numbers, and checks stock
    ''' for each item before anything is converted. The result of ChkdgvItemIcons then picks the
    ''' path: mark the order as checked, book returns back into stock, or convert it through
    ''' lw.Weiterfuehren, with the user asked first when quantities differ. The resulting number in
    ''' AuftragWeiterf then drives package count entry, shipping exports, printing and the optional
    ''' switch to the label or shipping view. The three buttons stay disabled until every exit path
    ''' turns them back on.
    ''' </summary>
    Private Sub btnWeiterf_Click(sender As System.Object, e As System.EventArgs) Handles btnWeiterf.Click
        ' Holds the open positions that are not stock-managed (bStatus_lager = 0). Once the stock
        ' check has passed, they are appended to the items so that they go along with the
        ' conversion.
        Dim tn As DataTable = Nothing
        ' Set only in the direct-import branches. The merge loop below uses it to choose how grid
        ' rows match existing items.
        Dim ordertyp As IPluginLP.Ordertype
        ' Number of the document produced or checked. It stays empty if a conversion fails, and
        ' every later export and print step checks it before running.
        Dim AuftragWeiterf As String = ""
        Dim AuftragWeiterfRG As String = ""
        ' The buttons are disabled so the handler can't be entered again, or the grid discarded,
        ' while it runs. Each early Exit Sub turns all three back on before returning.
        btnWeiterf.Enabled = False
        btnEinlesen.Enabled = False
        btnverwerfen.Enabled = False
        ' With an empty grid nothing is written. Only the buttons are enabled again at the end.
        If dgv.RowCount > 0 Then
            ' Clamps negative free quantities in FK_SerienNr to zero before any stock checks or
            ' bookings read them.
            lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = 0 WHERE dftMengeFrei < 0")
            ' In direct import the items are built here from the grid. Otherwise ordermain.Items
            ' already exists and is only validated for batch entries further down.
            If selectedProfile.DirektimportAuftragstabelle = True Then
                If selectedProfile.mitCharge = True Then
                    ' Auftragstyp 0 to 3 read AuftragsKennung 2 when batches are on, and 4 to 7
                    ' read AuftragsKennung 5. The even cases treat the scanned key as the order
                    ' number. The odd ones treat it as a BestellNr and resolve the order number
                    ' from it.
                    Select Case selectedProfile.Auftragstyp
                        Case 0, 2 ' ls, eigene eingabe
                            ' Fetches the BestellNr for the order. PDF2BestellNr later uses it to
                            ' print the matching file.
                            ordermain.BestellNr = lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                            ' Loads the positions still open (ordered quantity above delivered)
                            ' for articles that are not stock-managed, in position order, to be
                            ' added after the stock check.
                            tn = lc.GetTable("SELECT * FROM FK_AuftragPos p, FK_Artikel a WHERE p.Artikel_Menge > p.Saldo_Menge_geliefert AND a.bStatus_lager = 0 AND " &
                                             "a.ArtikelNr = p.ArtikelNr AND p.AuftragsKennung = 2 AND p.AuftragsNr = '" & SqlString(ordermain.AuftragsKey) &
                                             "' ORDER BY p.LfdNr")
                            ordertyp = IPluginLP.Ordertype.Lieferschein
                            ' Index 0 of the warehouse combo counts as no choice. Any other choice
                            ' stamps its lID onto every position of the order.
                            If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                        Case 4, 6 'BE, eigene Eingabe
                            ordermain.BestellNr = lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 5 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                            tn = lc.GetTable("SELECT * FROM FK_AuftragPos p, FK_Artikel a WHERE p.Artikel_Menge > p.Saldo_Menge_geliefert AND a.bStatus_lager = 0 AND " &
                                             "a.ArtikelNr = p.ArtikelNr AND p.AuftragsKennung = 5 AND p.AuftragsNr = '" & SqlString(ordermain.AuftragsKey) &
                                             "' ORDER BY p.LfdNr")
                            ordertyp = IPluginLP.Ordertype.Bestellung
                            If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 5 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                        Case 1, 3 'ls, Bestellnummer
                            ' The scanned key is a BestellNr here. It is saved first, because the
                            ' next line replaces AuftragsKey with the AuftragsNr found for it. For
                            ' example, scanning "B-77" gives BestellNr "B-77" and AuftragsKey
                            ' equal to whatever AuftragsNr carries that BestellNr.
                            ordermain.BestellNr = ordermain.AuftragsKey
                            ordermain.AuftragsKey = lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND BestellNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                            tn = lc.GetTable("SELECT * FROM FK_AuftragPos p, FK_Artikel a WHERE p.Artikel_Menge > p.Saldo_Menge_geliefert AND a.bStatus_lager = 0 AND " &
                                             "a.ArtikelNr = p.ArtikelNr AND p.AuftragsKennung = 2 AND p.AuftragsNr = '" & SqlString(ordermain.AuftragsKey) &
                                             "' ORDER BY p.LfdNr")
                            ordertyp = IPluginLP.Ordertype.Lieferschein
                            If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                        Case 5, 7 'be, Bestellnummer
                            ordermain.BestellNr = ordermain.AuftragsKey
                            ordermain.AuftragsKey = lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 5 AND BestellNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                            tn = lc.GetTable("SELECT * FROM FK_AuftragPos p, FK_Artikel a WHERE p.Artikel_Menge > p.Saldo_Menge_geliefert AND a.bStatus_lager = 0 AND " &
                                             "a.ArtikelNr = p.ArtikelNr AND p.AuftragsKennung = 5 AND p.AuftragsNr = '" & SqlString(ordermain.AuftragsKey) &
                                             "' ORDER BY p.LfdNr")
                            ordertyp = IPluginLP.Ordertype.Bestellung
                            If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 5 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                    End Select
                Else


                    ' Without batches, delivery-note types read AuftragsKennung 1 and map to
                    ' Ordertype.Auftragsbestätigung, so the merge below matches by article only.
                    ' Types 4 to 7 behave as in the batch branch.
                    Select Case selectedProfile.Auftragstyp
                        Case 0, 2 'ls
                            ordermain.BestellNr = lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 1 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                            tn = lc.GetTable("SELECT * FROM FK_AuftragPos p, FK_Artikel a WHERE p.Artikel_Menge > p.Saldo_Menge_geliefert AND a.bStatus_lager = 0 AND " &
                                             "a.ArtikelNr = p.ArtikelNr AND p.AuftragsKennung = 1 AND p.AuftragsNr = '" & SqlString(ordermain.AuftragsKey) &
                                             "' ORDER BY p.LfdNr")
                            ordertyp = IPluginLP.Ordertype.Auftragsbestätigung
                            If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 1 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                        Case 4, 6 'be
                            ordermain.BestellNr = lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 5 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                            tn = lc.GetTable("SELECT * FROM FK_AuftragPos p, FK_Artikel a WHERE p.Artikel_Menge > p.Saldo_Menge_geliefert AND a.bStatus_lager = 0 AND " &
                                             "a.ArtikelNr = p.ArtikelNr AND p.AuftragsKennung = 5 AND p.AuftragsNr = '" & SqlString(ordermain.AuftragsKey) &
                                             "' ORDER BY p.LfdNr")
                            ordertyp = IPluginLP.Ordertype.Bestellung
                            If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 5 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                        Case 1, 3 'ls, Bestellnummer
                            ordermain.BestellNr = ordermain.AuftragsKey
                            ordermain.AuftragsKey = lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 1 AND BestellNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                            tn = lc.GetTable("SELECT * FROM FK_AuftragPos p, FK_Artikel a WHERE p.Artikel_Menge > p.Saldo_Menge_geliefert AND a.bStatus_lager = 0 AND " &
                                             "a.ArtikelNr = p.ArtikelNr AND p.AuftragsKennung = 1 AND p.AuftragsNr = '" & SqlString(ordermain.AuftragsKey) &
                                             "' ORDER BY p.LfdNr")
                            ordertyp = IPluginLP.Ordertype.Auftragsbestätigung
                            If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 1 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                        Case 5, 7 'be, Bestellnummer
                            ordermain.BestellNr = ordermain.AuftragsKey
                            ordermain.AuftragsKey = lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 5 AND BestellNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                            tn = lc.GetTable("SELECT * FROM FK_AuftragPos p, FK_Artikel a WHERE p.Artikel_Menge > p.Saldo_Menge_geliefert AND a.bStatus_lager = 0 AND " &
                                             "a.ArtikelNr = p.ArtikelNr AND p.AuftragsKennung = 5 AND p.AuftragsNr = '" & SqlString(ordermain.AuftragsKey) &
                                             "' ORDER BY p.LfdNr")
                            ordertyp = IPluginLP.Ordertype.Bestellung
                            If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 5 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                    End Select
                End If

                ' pruefen anpassen auf felder die abweichen
                ordermain.Items = New Collection
                ' Each grid row is merged into the items collected so far, or added as a new item.
                ' The collection is rebuilt into cncol on every pass so the updated entries
                ' replace the old ones.
                For Each row As DataGridViewRow In dgv.Rows
                    Dim addnew As Boolean = True
                    Dim cncol = New Collection
                    ' Every existing item is copied into cncol inside the branch for the current
                    ' ordertyp. Each branch ends with cncol.Add(x), so no item is dropped while
                    ' the row is merged.
                    For Each x As IPluginLP.item In ordermain.Items
                        ' Order confirmations merge on article number alone, whatever the batch.
                        ' The row's Charge/Lager text is appended, comma separated, to the
                        ' description when additional details are on without batches.
                        If ordertyp = IPluginLP.Ordertype.Auftragsbestätigung Then
                            If x.itemKey = row.Cells("Artikel").Value Then
                                AddLog("Auftrag  " & ordermain.AuftragsKey & ", Artikel " & x.itemKey & " Menge " & row.Cells("Menge ist").Value & " zu " & x.qty & " addiert", "", frmLog.LogIcons.Info)
                                x.qty += row.Cells("Menge ist").Value
                                If selectedProfile.mitZusatzangaben = True And selectedProfile.mitCharge = False Then
                                    If Not String.IsNullOrEmpty(row.Cells("Charge/Lager").Value) Then
                                        If Not String.IsNullOrEmpty(x.description) Then x.description &= ", "
                                        x.description = x.description & row.Cells("Charge/Lager").Value
                                    End If
                                End If
                                addnew = False
                            End If
                            cncol.Add(x)
                        End If
                        If ordertyp = IPluginLP.Ordertype.Lieferschein Then

                            ' Delivery notes merge only when both article and batch match exactly,
                            ' so one article counted in two batches stays as two items.
                            If x.itemKey = row.Cells("Artikel").Value And row.Cells("Charge/Lager").Value = x.charge Then
                                AddLog("Auftrag  " & ordermain.AuftragsKey & ", Artikel " & x.itemKey & " Menge " & row.Cells("Menge ist").Value & " zu " & x.qty & " addiert", "", frmLog.LogIcons.Info)
                                x.qty += row.Cells("Menge ist").Value
                                addnew = False
                            End If
                            cncol.Add(x)
                        End If
                        If ordertyp = IPluginLP.Ordertype.Bestellung Then
                            If selectedProfile.mitCharge = True Then
                                ' With special code "1008" the batch must match exactly. Otherwise
                                ' the stored batch is compared against the forms built further
                                ' down: batch plus "#" as a prefix, or batch, "-", the quantity
                                ' cell's Tag and "#". This lets a row match an item created
                                ' earlier with a date suffix.
                                If selectedProfile.Specialcode.Contains("1008") Then
                                    If x.itemKey = row.Cells("Artikel").Value And x.charge = row.Cells("Charge/Lager").Value Then
                                        AddLog("Auftrag  " & ordermain.AuftragsKey & ", Artikel " & x.itemKey & " Menge " & row.Cells("Menge ist").Value & " zu " & x.qty & " addiert", "", frmLog.LogIcons.Info)
                                        x.qty += row.Cells("Menge ist").Value
                                        addnew = False
                                    End If
                                ElseIf x.itemKey = row.Cells("Artikel").Value And x.charge.StartsWith(row.Cells("Charge/Lager").Value & "#") Or x.itemKey = row.Cells("Artikel").Value And x.charge.Contains(row.Cells("Charge/Lager").Value & "-" & row.Cells("Menge ist").Tag & "#") Then
                                    AddLog("Auftrag  " & ordermain.AuftragsKey & ", Artikel " & x.itemKey & " Menge " & row.Cells("Menge ist").Value & " zu " & x.qty & " addiert", "", frmLog.LogIcons.Info)
                                    x.qty += row.Cells("Menge ist").Value
                                    addnew = False
                                End If
                            End If

                            ' For Bestellung with additional details, a matching article always
                            ' merges, whatever its batch. The quantity is added only if the batch
                            ' match above has not already added it, which prevents double
                            ' counting.
                            If selectedProfile.mitZusatzangaben = True Then
                                If selectedProfile.Specialcode.Contains("1008") Then
                                    If x.itemKey = row.Cells("Artikel").Value Then
                                        x.description = ""
                                    End If
                                ElseIf x.itemKey = row.Cells("Artikel").Value Then
                                    If addnew = True Then
                                        AddLog("Auftrag  " & ordermain.AuftragsKey & ", Artikel " & x.itemKey & " Menge " & row.Cells("Menge ist").Value & " zu " & x.qty & " addiert", "", frmLog.LogIcons.Info)
                                        x.qty += row.Cells("Menge ist").Value
                                    End If
                                    ' With special code "1006" each batch starts a new line in the
                                    ' description, followed by EAN and quantity when an EAN is
                                    ' present. Without it, batches are only joined by commas.
                                    If selectedProfile.Specialcode.Contains("1006") Then
                                        If Not String.IsNullOrEmpty(row.Cells("Charge/Lager").Value) Then
                                            If Not String.IsNullOrEmpty(x.description) Then x.description &= ControlChars.NewLine
                                            x.description = x.description & row.Cells("Charge/Lager").Value
                                            If Not String.IsNullOrEmpty(row.Cells("EAN").Value) Then
                                                If Not String.IsNullOrEmpty(x.description) Then x.description &= ", "
                                                x.description = x.description & row.Cells("EAN").Value & ", Menge " & row.Cells("Menge ist").Value
                                            End If
                                        End If
                                    Else
                                        If Not String.IsNullOrEmpty(row.Cells("Charge/Lager").Value) Then
                                            If Not String.IsNullOrEmpty(x.description) Then x.description &= ", "
                                            x.description = x.description & row.Cells("Charge/Lager").Value
                                        End If
                                    End If
                                    addnew = False
                                End If
                            End If
                            cncol.Add(x)
                        End If

                    Next
                    ' Swaps in the rebuilt collection before the new-item check, so the next row
                    ' sees every merge made so far.
                    ordermain.Items = cncol
                    ' A row with quantity 0, or one already merged into an existing item, creates
                    ' no new item.
                    If row.Cells("Menge ist").Value <> 0 And addnew = True Then
                        Dim a As New IPluginLP.item
                        a.itemKey = row.Cells("Artikel").Value
                        a.qty = row.Cells("Menge ist").Value
                        a.tag = row.Cells("Artikel").Tag
                        ' The print count is taken only under special code "1010" and only when
                        ' the cell holds a number. Otherwise Ausdrucke keeps its default.
                        If selectedProfile.Specialcode.Contains("1010") AndAlso IsNumeric(row.Cells("ausdrucksanzahl").Value) Then
                            a.Ausdrucke = row.Cells("ausdrucksanzahl").Value
                        End If
                        If selectedProfile.mitCharge = True Then
                            ' Under "1008" a row flagged in the optional "gesperrt" column gets
                            ' the profile's blocked-batch suffix appended. If reading the cell
                            ' throws, the cell is cleared and the item keeps no batch.
                            If selectedProfile.Specialcode.Contains("1008") Then
                                If dgv.Columns.Contains("gesperrt") Then
                                    If row.Cells("gesperrt").Value = True Then
                                        a.charge = row.Cells("Charge/Lager").Value & selectedProfile.gesperrte_Chargen_Suffix
                                    Else
                                        Try
                                            a.charge = row.Cells("Charge/Lager").Value
                                        Catch ex As Exception
                                            row.Cells("Charge/Lager").Value = ""
                                        End Try
                                    End If
                                Else
                                    Try
                                        a.charge = row.Cells("Charge/Lager").Value
                                    Catch ex As Exception
                                        row.Cells("Charge/Lager").Value = ""
                                    End Try
                                End If
                            ElseIf row.Cells("Charge/Lager").Value.ToString.Contains("#") Or
                                        selectedProfile.Chargenliste.Contains("'" & row.Cells("Charge/Lager").Value & "'") Or
                                        ordertyp < IPluginLP.Ordertype.Auftragsbestätigung Then
                                a.charge = row.Cells("Charge/Lager").Value
                            Else
                                If selectedProfile.Specialcode.Contains("1006") And Not row.Cells("Artikel").Tag Is Nothing Then 'Lotnummer
                                    ' Lot form for "1006": batch, "-", the quantity cell's Tag,
                                    ' "#" and a yyMMdd date. For example, batch "L12" with Tag "5"
                                    ' becomes "L12-5#" followed by today's two-digit year, month
                                    ' and day. The merge check above looks for this form.
                                    a.charge = row.Cells("Charge/Lager").Value & "-" & row.Cells("Menge ist").Tag & "#" & Now.ToString("yyMMdd")
                                Else
                                    If selectedProfile.Specialcode.Contains("1008") Then
                                        a.charge = row.Cells("Charge/Lager").Value
                                    Else
                                        ' Default form is batch, "#" and today's yyMMdd. Rows
                                        ' counted on the same day therefore share one key and
                                        ' merge on the "#" prefix match.
                                        a.charge = row.Cells("Charge/Lager").Value & "#" & Now.ToString("yyMMdd")
                                    End If
                                End If
                            End If
                            ' A purchase row that carries a batch for a stock article not yet
                            ' flagged as a batch article has to be converted first. Declining
                            ' cancels the whole run before anything is converted.
                            If ordertyp = IPluginLP.Ordertype.Bestellung And Not String.IsNullOrEmpty(row.Cells("Charge/Lager").Value) AndAlso lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE bStatus_lager = 1 AND ArtikelNr = '" & SqlString(row.Cells("Artikel").Value) & "'") = 0 Then
                                If MessageBox.Show("Artikel " & row.Cells("Artikel").Value & " wird zu einem Chargenartikel konvertiert, vorhandene Restmenge " & frmMain.GetLagerbestand(row.Cells("Artikel").Value, "ArtikelNr", "", 1) & " wird zurückgesetzt. Bitte prüfen Sie ggfs. das Chargenfeld für diesen Artikel" & ControlChars.NewLine & ControlChars.NewLine &
                                      "Möchten Sie den Artikel konvertieren?", "Kovertierung zu Charge", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                                    ' Resets the free quantity of the serial entries keyed by the
                                    ' article number. A zero booking is then logged with the old
                                    ' stock in its text, the article is flagged as batch-managed,
                                    ' and its stock is set to 0. The booking text must be built
                                    ' before SetLagerbestand, or it would show the zeroed stock.
                                    lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = dftMengeGesamt WHERE szSerienNr = '" & SqlString(row.Cells("Artikel").Value) & "'")
                                    lw.Lagerbuchung(row.Cells("Artikel").Value, 0, Now, "Chargennummer aktiviert, Lager zurückgesetzt, alte Menge " & frmMain.GetLagerbestand(row.Cells("Artikel").Value, "ArtikelNr", "", 1), False, "", 1)
                                    lc.ExecuteNonQuery("UPDATE FK_Artikel SET fSerienChargenNr = 1 WHERE ArtikelNr = '" & SqlString(row.Cells("Artikel").Value) & "'")
                                    frmMain.SetLagerbestand(row.Cells("Artikel").Value, 0, "ArtikelNr", "", 1)
                                Else
                                    btnWeiterf.Enabled = True
                                    btnEinlesen.Enabled = True
                                    btnverwerfen.Enabled = True
                                    Exit Sub
                                End If
                            End If
                            ' The reverse case: a batch-managed stock article counted without a
                            ' batch would be booked with no batch, so the run stops with an error
                            ' log.
                            If ordertyp = IPluginLP.Ordertype.Bestellung And String.IsNullOrEmpty(row.Cells("Charge/Lager").Value) AndAlso lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE bStatus_lager = 1 AND ArtikelNr = '" & SqlString(row.Cells("Artikel").Value) & "'") = 1 Then
                                AddLog("Artikel " & a.itemKey & " ist Chargenartikel, es wurde aber keine Charge angegeben", "", frmLog.LogIcons.Error)
                                btnWeiterf.Enabled = True
                                btnEinlesen.Enabled = True
                                btnverwerfen.Enabled = True
                                Exit Sub
                            End If
                        End If
                        ' Details for a new item without batches. An "mhd" column, when present,
                        ' takes precedence and adds "MHD: value". Otherwise the same "1006",
                        ' "1008" and plain rules as in the merge loop are used.
                        If selectedProfile.mitZusatzangaben = True And selectedProfile.mitCharge = False Then
                            If row.DataGridView.Columns.Contains("mhd") Then
                                If Not String.IsNullOrEmpty(a.description) Then a.description &= ", "
                                a.description &= "MHD: " & row.Cells("mhd").Value
                            Else
                                If selectedProfile.Specialcode.Contains("1006") Then
                                    If Not String.IsNullOrEmpty(row.Cells("Charge/Lager").Value) Then
                                        If Not String.IsNullOrEmpty(a.description) Then a.description &= ControlChars.NewLine
                                        a.description = a.description & row.Cells("Charge/Lager").Value
                                        If Not String.IsNullOrEmpty(row.Cells("EAN").Value) Then
                                            If Not String.IsNullOrEmpty(a.description) Then a.description &= ", "
                                            a.description = a.description & row.Cells("EAN").Value & ", Menge " & row.Cells("Menge ist").Value
                                        End If
                                    End If
                                ElseIf selectedProfile.Specialcode.Contains("1008") Then
                                    a.description = ""
                                Else
                                    If Not String.IsNullOrEmpty(row.Cells("Charge/Lager").Value) Then
                                        If Not String.IsNullOrEmpty(a.description) Then a.description &= ", "
                                        a.description = a.description & row.Cells("Charge/Lager").Value
                                    End If
                                End If
                            End If
                        End If
                        AddLog("Auftrag  " & ordermain.AuftragsKey & ", Artikel " & a.itemKey & " Menge " & a.qty & " wird weitergeführt", "", frmLog.LogIcons.Info)
                        ordermain.Items.Add(a)
                    End If
                Next
                ' Stock is checked for every collected item, and its batch, before anything is
                ' converted. The first shortfall stops the run. Only a batch conversion confirmed
                ' above may already have been written by then.
                For Each p As IPluginLP.item In ordermain.Items
                    If lw.enoughStockqty(p.itemKey, p.qty, p.charge) = False Then
                        MessageBox.Show("Artikel " & p.itemKey & " nicht genügend auf Lager, benötigt " & p.qty & vbNewLine & "Weiterführen wird abgebrochen", "Lagerbestand", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        AddLog("Artikel " & p.itemKey & " nicht genügend auf Lager, benötigt " & p.qty, "", frmLog.LogIcons.Error)
                        btnWeiterf.Enabled = True
                        btnEinlesen.Enabled = True
                        btnverwerfen.Enabled = True
                        Exit Sub
                    End If
                Next
                ' Non-stock positions are added only after the stock check, so they are never
                ' checked against stock. Setting mit_Nichtlagerartikel skips them entirely.
                If Not tn Is Nothing And selectedProfile.mit_Nichtlagerartikel = False Then
                    For Each r As DataRow In tn.Rows
                        Dim addnew As Boolean = True
                        Dim cncol = New Collection
                        For Each x As IPluginLP.item In ordermain.Items
                            If x.itemKey = r.Item("ArtikelNr") Then
                                ' Adds the still-open quantity, ordered minus delivered. For
                                ' example, 10 ordered and 4 delivered adds 6 to a matching item.
                                x.qty += r.Item("Artikel_Menge") - r.Item("Saldo_Menge_geliefert")
                                AddLog("Auftrag  " & ordermain.AuftragsKey & ", Artikel ohne Lagerstatus " & x.itemKey & " Menge " & (r.Item("Artikel_Menge") - r.Item("Saldo_Menge_geliefert")) & " zu " & x.qty & " addiert", "", frmLog.LogIcons.Info)
                                addnew = False
                            End If
                            cncol.Add(x)
                        Next
                        ordermain.Items = cncol
                        ' The test is on the ordered quantity, while the item receives the open
                        ' difference. A position with 10 ordered and 10 delivered would still be
                        ' added, with quantity 0.
                        If r.Item("Artikel_Menge") <> 0 And addnew = True Then
                            Dim b As New IPluginLP.item
                            b.itemKey = r.Item("ArtikelNr")
                            b.qty = r.Item("Artikel_Menge") - r.Item("Saldo_Menge_geliefert")
                            AddLog("Auftrag  " & ordermain.AuftragsKey & ", Artikel ohne Lagerstatus " & b.itemKey & " Menge " & b.qty & " wird weitergeführt", "", frmLog.LogIcons.Info)
                            ordermain.Items.Add(b)
                        End If
                    Next
                End If
            ElseIf selectedProfile.mitCharge = True Then
                Select Case selectedProfile.Auftragstyp
                    Case 0, 1, 2, 3 'lI, Ls
                        For Each x As IPluginLP.item In ordermain.Items
                            'prüfen auf lot badge vorhandensein, '1056'
                            If lc.CheckExistance("SELECT * FROM FK_Artikel WHERE fSerienChargenNr = 1 AND (ArtikelNr = '" & SqlString(x.itemKey) & "' OR szHauptbarcode = '" & SqlString(x.itemKey) & "')") Then
                                ' For outbound types the batch must be present and also exist in
                                ' FK_SerienNr for that article (SheetNr = lArtikelID). OrElse
                                ' skips the lookup when no batch entry exists at all.
                                If x.ChargeneintragCheck = False OrElse lc.CheckExistance("SELECT * FROM FK_Artikel a, FK_SerienNr s WHERE (a.ArtikelNr = '" & SqlString(x.itemKey) & "' OR a.szHauptbarcode = '" & SqlString(x.itemKey) & "') AND s.szSerienNr = '" & SqlString(x.ChargeneintragGet) & "' AND a.fSerienChargenNr = 1 AND a.SheetNr = s.lArtikelID") = False Then
                                    ' DatensammlerimportTyp 3 and the "1038" case with quantity 0
                                    ' only log, so the run goes on. Any other miss sets er, and
                                    ' all items are checked before the run stops.
                                    If selectedProfile.DatensammlerimportTyp = 3 Then
                                        AddLog("Artikel " & x.itemKey & " ist Chargenartikel, es wurde aber keine/eine falsche Charge angegeben, Menge 0 wird verwendet", "", frmLog.LogIcons.Error)
                                    ElseIf selectedProfile.Specialcode.Contains("1038") And x.qty = 0 Then
                                        AddLog("Artikel " & x.itemKey & " nicht verfügbar, Positionszusatztext: " & x.description, "", frmLog.LogIcons.Error)
                                    Else
                                        AddLog("Artikel " & x.itemKey & " ist Chargenartikel, es wurde aber keine/eine falsche Charge angegeben", "", frmLog.LogIcons.Error)
                                        er = True
                                    End If
                                End If
                            End If
                        Next
                        If er = True Then
                            btnWeiterf.Enabled = True
                            btnEinlesen.Enabled = True
                            btnverwerfen.Enabled = True
                            Exit Sub
                        End If
                    Case 4, 5, 6, 7 'be
                        For Each x As IPluginLP.item In ordermain.Items
                            'prüfen auf lot badge vorhandensein, '1056'
                            If lc.CheckExistance("SELECT * FROM FK_Artikel WHERE fSerienChargenNr = 1 AND (ArtikelNr = '" & SqlString(x.itemKey) & "' OR szHauptbarcode = '" & SqlString(x.itemKey) & "')") Then
                                ' For purchase types only the presence of a batch entry is
                                ' checked, not whether it exists in FK_SerienNr.
                                If x.ChargeneintragCheck = False Then
                                    AddLog("Artikel " & x.itemKey & " ist Chargenartikel, es wurde aber keine Charge angegeben", "", frmLog.LogIcons.Error)
                                    er = True
                                End If
                            End If
                        Next
                        If er = True Then
                            btnWeiterf.Enabled = True
                            btnEinlesen.Enabled = True
                            btnverwerfen.Enabled = True
                            Exit Sub
                        End If
                End Select
            End If
            ' Green means the counted quantities match the order. Every other status takes the
            ' confirmation path further down.
            Dim sta As StatusWeiterfuehren = ChkdgvItemIcons()
            If sta = StatusWeiterfuehren.green Then
                ' RG_Prüfen converts nothing. The invoice (AuftragsKennung 3) gets the "complete"
                ' text and a timestamp in user field Pruefstand_AAFreifeld + 1, for example
                ' szuserdefined3 when the setting is 2, and the same number is carried on.
                If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen Then
                    AuftragWeiterf = ordermain.AuftragsKey
                    AuftragsKennung = Lexware.Type.RG
                    lc.ExecuteNonQuery("UPDATE FK_Auftrag Set szuserdefined" & selectedProfile.Pruefstand_AAFreifeld + 1 & " = '" &
                                       selectedProfile.Pruefung_vollst & " " & Now.ToString("yyyy-MM-dd HH:mm") & "' WHERE AuftragsNr = '" &
                                       SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 3")
                    AddLog("Rechnung Auftrag " & ordermain.AuftragsKey & " vollständig abgeschlossen", "", frmLog.LogIcons.Success)
                    txtInput.Text = ""
                ElseIf selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen Then
                    AuftragWeiterf = ordermain.AuftragsKey
                    AuftragsKennung = Lexware.Type.LS
                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & selectedProfile.Pruefstand_AAFreifeld + 1 & " = '" &
                                       selectedProfile.Pruefung_vollst & " " & Now.ToString("yyyy-MM-dd HH:mm") & "' WHERE AuftragsNr = '" &
                                       SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 2")
                    ' Special code "1011" appends a return note with today's date to the position
                    ' text of each row whose Status tag is 0.
                    If selectedProfile.Specialcode.Contains("1011") Then
                        For ic = 0 To dgv.Rows.Count - 1
                            If dgv.Rows(ic).Cells("Status").Tag = 0 And Not dgv.Rows(ic).Cells("Status").Tag Is Nothing Then
                                lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET PosText = PosText + ' retour: " & Now.ToString("yyyy-MM-dd") & "' WHERE ArtikelNr = '" & SqlString(dgv.Rows(ic).Cells("Artikel").Value) & "' AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 2")
                            End If
                        Next
                    End If
                    If selectedProfile.VDA_drucken = True Then
                        ' Labels are printed only when the delivery type contains "Spedition" and
                        ' the customer number is in Specialcodestring, which is inserted as a raw
                        ' SQL IN list.
                        If lc.CheckExistance("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 2 AND Konditionen_Lieferart LIKE '%Spedition%' AND KundenNr IN (" & selectedProfile.Specialcodestring & ")") Then
                            frmMain.PrintArtikeletiketten(IPluginLP.Ordertype.Lieferschein, ordermain.AuftragsKey)
                        End If
                    End If

                    AddLog("Lieferschein Auftrag " & ordermain.AuftragsKey & " vollständig abgeschlossen", "", frmLog.LogIcons.Success)
                    txtInput.Text = ""
                ElseIf selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Then
                    AuftragWeiterf = ordermain.AuftragsKey
                    AuftragsKennung = Lexware.Type.LS
                    For iz = 0 To dgv.Rows.Count - 1
                        If dgv.Rows(iz).Cells("Status").Tag = 0 And Not dgv.Rows(iz).Cells("Status").Tag Is Nothing Then
                            lc.ExecuteNonQuery("UPDATE FK_AuftragPos Set Artikel_Menge = Artikel_Menge - '" & dgv.Rows(iz).Cells("Menge ist").Value.ToString.Replace(",", ".") & "', PosText = PosText + '" & ControlChars.NewLine & "retour: " & Now.ToString("dd.MM.yyyy HH:mm") & "' WHERE ArtikelNr = '" & SqlString(dgv.Rows(iz).Cells("Artikel").Value) & "' AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 2")
                            lw.Lagerzubuchung(dgv.Rows(iz).Cells("Artikel").Value, Val(dgv.Rows(iz).Cells("Menge ist").Value))
                        End If
                    Next
                Else
                    ' The standard case converts through lw.Weiterfuehren with the third argument
                    ' True and receives the new document number. An empty result is logged as a
                    ' failure and leaves the input text in place.
                    AuftragWeiterf = lw.Weiterfuehren(ordermain, selectedProfile.Auftragskennung_pruef_weiterf, True, dgv, 1, 5)
                    AuftragsKennung = Lexware.Type.LS
                    If Not String.IsNullOrEmpty(AuftragWeiterf) Then
                        AddLog("Weiterführen von Auftrag " & ordermain.AuftragsKey & " erfolgreich abgeschlossen", "", frmLog.LogIcons.Success)
                        txtInput.Text = ""
                    Else
                        AddLog("Weiterführen von Auftrag " & ordermain.AuftragsKey & " nicht erfolgreich abgeschlossen", "", frmLog.LogIcons.Error)
                    End If
                End If
            Else
                ' When quantities differ the user must confirm. Declining stops the run with
                ' nothing written.
                If really("Wollen Sie trotz abweichenden Mengen weiterführen?") = False Then
                    AddLog("Weiterführen von Auftrag wurde nach Nachfrage " & ordermain.AuftragsKey & " abgebrochen", "", frmLog.LogIcons.Info)
                    btnWeiterf.Enabled = True
                    btnEinlesen.Enabled = True
                    btnverwerfen.Enabled = True
                    Exit Sub
                End If
                If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen Then
                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & selectedProfile.Pruefstand_AAFreifeld + 1 & " = '" & selectedProfile.Pruefung_unvollst & " " & Now.ToString("yyyy-MM-dd HH:mm") & "' WHERE AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 3")
                    AddLog("Rechnung Auftrag " & ordermain.AuftragsKey & " abgeschlossen, als unvollständig erkannt", "", frmLog.LogIcons.Info)
                    txtInput.Text = ""
                ElseIf selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen Then
                    ' Special code "1015" refuses incomplete delivery notes outright. Otherwise
                    ' the "incomplete" text is stored, and with "1011" the return notes are added
                    ' while the input field is left as it is.
                    If selectedProfile.Specialcode.Contains("1015") Then
                        AddLog("Lieferschein Auftrag " & ordermain.AuftragsKey & " kann nicht abgeschlossen werden, Mengen stimmen nicht", "", frmLog.LogIcons.Error)
                        MessageBox.Show("angegebene Positionsmengen stimmen nicht mit dem Auftrag überein", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        btnWeiterf.Enabled = True
                        btnEinlesen.Enabled = True
                        btnverwerfen.Enabled = True
                        Exit Sub
                    Else
                        lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & selectedProfile.Pruefstand_AAFreifeld + 1 & " = '" &
                                       selectedProfile.Pruefung_unvollst & " " & Now.ToString("yyyy-MM-dd HH:mm") & "' WHERE AuftragsNr = '" &
                                       SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 2")
                        If selectedProfile.Specialcode.Contains("1011") Then
                            AddLog("Rücklieferungen zu Lieferschein " & ordermain.AuftragsKey & " sind noch unvollständig", "", frmLog.LogIcons.Info)
                            For id = 0 To dgv.Rows.Count - 1
                                If dgv.Rows(id).Cells("Status").Tag = 0 And Not dgv.Rows(id).Cells("Status").Tag Is Nothing Then
                                    lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET PosText = PosText + ' retour: " & Now.ToString("yyyy-MM-dd") & "' WHERE ArtikelNr = '" & SqlString(dgv.Rows(id).Cells("Artikel").Value) & "' AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 2")
                                End If
                            Next
                        Else
                            AddLog("Lieferschein Auftrag " & ordermain.AuftragsKey & " abgeschlossen, als unvollständig erkannt", "", frmLog.LogIcons.Info)
                            txtInput.Text = ""
                        End If
                    End If
                ElseIf selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Then
                    AuftragWeiterf = ordermain.AuftragsKey
                    For iz = 0 To dgv.Rows.Count - 1
                        If dgv.Rows(iz).Cells("Status").Tag = 0 And Not dgv.Rows(iz).Cells("Status").Tag Is Nothing Then
                            lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Artikel_Menge = Artikel_Menge - '" & dgv.Rows(iz).Cells("Menge ist").Value.ToString.Replace(",", ".") & "', PosText = PosText + '" & ControlChars.NewLine & "retour: " & Now.ToString("dd.MM.yyyy HH:mm") & "' WHERE ArtikelNr = '" & SqlString(dgv.Rows(iz).Cells("Artikel").Value) & "' AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "' AND AuftragsKennung = 2")
                            lw.Lagerzubuchung(dgv.Rows(iz).Cells("Artikel").Value, Val(dgv.Rows(iz).Cells("Menge ist").Value))
                        End If
                    Next
                ElseIf selectedProfile.MitNeuemBestandWeiterfuehren = True Or selectedProfile.Teilweiterführung = True And ChkdgvItemIsRed() <> StatusWeiterfuehren.red Then
                    If cmbPackLager.SelectedIndex > 0 Then lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lLagerId = " & cmbPackLager.SelectedItem("lID") & " WHERE AuftragsKennung = 1 AND AuftragsNr = '" & SqlString(ordermain.AuftragsKey) & "'")
                    ' The third argument is False only when partial conversion is on and the user
                    ' answers yes, which marks the order as partly converted.
                    AuftragWeiterf = lw.Weiterfuehren(ordermain, selectedProfile.Auftragskennung_pruef_weiterf, Not (selectedProfile.Teilweiterführung And really("Diesen Auftrag als teilweitergeführt markieren?")), dgv, 1, 5)
                    If Not String.IsNullOrEmpty(AuftragWeiterf) Then
                        AddLog("Weiterführen von Auftrag " & ordermain.AuftragsKey & " zu Auftrag " & AuftragWeiterf & " erfolgreich abgeschlossen", "", frmLog.LogIcons.Success)
                        txtInput.Text = ""
                    Else
                        AddLog("Weiterführen von Auftrag " & ordermain.AuftragsKey & " nicht erfolgreich abgeschlossen", "", frmLog.LogIcons.Error)
                    End If
                    AuftragsKennung = selectedProfile.Auftragskennung_pruef_weiterf
                    ' The optional second step converts the new delivery note into an invoice.
                    ' AuftragsKey is overwritten with the delivery note number, so later logs and
                    ' exports see that key.
                    If selectedProfile.LSzuRGzusätzlichWeiterführen = True Then
                        ordermain.AuftragsKey = AuftragWeiterf
                        AuftragWeiterfRG = lw.Weiterfuehren(ordermain, Lexware.Type.RG, Not selectedProfile.Teilweiterführung, dgv, 2, 5)
                        If Not String.IsNullOrEmpty(AuftragWeiterfRG) Then
                            AddLog("Weiterführen von LS " & ordermain.AuftragsKey & " zu RG " & AuftragWeiterfRG & " erfolgreich abgeschlossen", "", frmLog.LogIcons.Success)
                            txtInput.Text = ""
                        Else
                            AddLog("Weiterführen von LS " & ordermain.AuftragsKey & " nicht erfolgreich abgeschlossen", "", frmLog.LogIcons.Error)
                        End If
                    End If
                Else
                    AddLog("Weiterführen von Auftrag " & ordermain.AuftragsKey & " nicht möglich, Bestellmengen oder Positionen weichen ab", "", frmLog.LogIcons.Error)
                    ' In direct import a rejected conversion keeps the grid for correction.
                    ' Otherwise the run carries on to the exports with AuftragWeiterf empty.
                    If selectedProfile.DirektimportAuftragstabelle = True Then
                        btnWeiterf.Enabled = True
                        btnEinlesen.Enabled = True
                        btnverwerfen.Enabled = True
                        Exit Sub
                    End If
                End If
            End If
            ' Asks for the package count and stores it in the chosen user field of the target
            ' document. The value already stored there is offered as the default when it is a
            ' whole number from 1 to 29.
            If selectedProfile.v_PaketanzahlZuweisung_FreifeldChk = True Then
                Dim pakanz As String = lc.GetValue("SELECT szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld & " FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & SqlString(AuftragWeiterf) & "'").Replace(".", ",")
                ' Mod 1 = 0 rejects fractions and CInt bounds it to 1 to 29. "3" passes, while
                ' "2,5" and "30" fail. The dot-to-comma replacement means both separators go
                ' through the same check.
                If IsNumeric(pakanz) AndAlso (pakanz Mod 1 = 0 And CInt(pakanz) > 0 And CInt(pakanz) < 30) Then
                    Dim packanz As String
                    Do
                        ' Only a valid whole number ends the loop. It is then written into the
                        ' field without quotes, as a number.
                        packanz = InputBox("Paketanzahl für diesen Auftrag:", "Eingabe", pakanz).Replace(".", ",")
                    Loop Until IsNumeric(packanz) AndAlso (packanz Mod 1 = 0 And CInt(packanz) > 0 And CInt(packanz) < 30)
                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld & " = " & packanz & " WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & SqlString(AuftragWeiterf) & "'")
                Else
                    Dim packanz As String
                    Do
                        packanz = InputBox("Paketanzahl für diesen Auftrag:", "").Replace(".", ",")
                    Loop Until IsNumeric(packanz) AndAlso (packanz Mod 1 = 0 And CInt(packanz) > 0 And CInt(packanz) < 30)
                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld & " = " & packanz & " WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & SqlString(AuftragWeiterf) & "'")
                End If
            End If
            If selectedProfile.Specialcode.Contains("1003") = True And selectedProfile.DHLEasyLogExport = True And
                    (selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Or selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS Or selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen) _
                    AndAlso Not String.IsNullOrEmpty(AuftragWeiterf) Then
                ' The delivery types are wrapped in commas before the search, so only a whole list
                ' entry matches. For example, ",DHL,Paket," matches "DHL" but not "DH".
                If selectedProfile.DHLEasylogLieferart.Contains("," & lc.GetValue("SELECT Konditionen_Lieferart FROM FK_Auftrag WHERE AuftragsNr = '" & SqlString(AuftragWeiterf) & "' AND AuftragsKennung = 2") & ",") = True Then
                    ' Seconds in the timestamp keep repeated exports for the same document from
                    ' sharing a file name.
                    Dim filename As String = "Polling_" & AuftragWeiterf & "-" & Now.ToString("yyyy-MM-dd HH.mm.ss") & ".csv"
                    If dhl.Openfile(selectedProfile.DHLEasyLogExportVz, filename) = True Then
                        dhl.WriteOrder(lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & SqlString(AuftragWeiterf) & "' AND AuftragsKennung = 2"))
                    End If
                End If
            End If
            ' Under "1010" the FOP label template is printed for the new document. Errors are only
            ' logged, so the rest of the run continues.
            If selectedProfile.Specialcode.Contains("1010") And selectedProfile.Auftrag_drucken = True Then
                AddLog("PDF für Auftrag " & AuftragWeiterf & " wird erstellt", "", frmLog.LogIcons.Info)
                Try
                    If Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage) Then
                        frmMain.PrintWithFOP(AuftragWeiterf, IPluginLP.Ordertype.Etiketten, selectedProfile.FOPEtikettenVorlage, "Etiketten", "")
                    End If
                Catch ex As Exception
                    AddLog(ex.Message, "", frmLog.LogIcons.Error)
                End Try
            End If
            ' Prints the delivery note for outbound target types. "1000" uses printPDFLS.
            ' Otherwise the XSL is chosen from the value in the order column named by
            ' GetDruckXSLZuweisungOrt.
            If selectedProfile.Auftrag_drucken = True And (selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Or selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS Or selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen) Then
                If Not String.IsNullOrEmpty(AuftragWeiterf) Then
                    AddLog("PDF " & AuftragWeiterf & " wird erstellt", "", frmLog.LogIcons.Info)
                    Try
                        If selectedProfile.Specialcode.Contains("1000") Then
                            frmMain.printPDFLS(AuftragWeiterf)
                        Else
                            frmMain.PrintWithFOP(AuftragWeiterf, IPluginLP.Ordertype.Lieferschein, selectedProfile.GetDruckXSL(lc.GetValue("SELECT " & selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & SqlString(AuftragWeiterf) & "' AND AuftragsKennung = 2"), IPluginLP.Ordertype.Lieferschein), "", "")
                        End If
                    Catch ex As Exception
                        AddLog(ex.Message, "", frmLog.LogIcons.Error)
                    End Try
                Else
                    AddLog("PDF kann nicht erstellt werden, keine Auftragsnummer angegeben", "", frmLog.LogIcons.Info)
                End If
            End If
            ' Uses the BestellNr set during direct import. Without direct import, it is whatever
            ' ordermain carried in.
            If selectedProfile.PDF2BestellNr = True Then
                frmMain.printPDFFile(ordermain.BestellNr)
            End If
            If selectedProfile.Specialcode.Contains("1001") = True And selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS And selectedProfile.UPSWorldshipXMLCreate = True And
                selectedProfile.UPSWorldshipXMLLieferart.Contains("," & lc.GetValue("SELECT Konditionen_Lieferart FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlString(AuftragWeiterf) & "'") & ",") = True Then
                AddLog("Worldship XML " & AuftragWeiterf & " wird erstellt", "", frmLog.LogIcons.Info)
                Dim pakanz As Integer
                If Not String.IsNullOrEmpty(AuftragWeiterf) Then
                    If selectedProfile.UPSPaketAnzahlChk Then
                        Dim anzsql As String
                        ' The package count is read by AuftragsNr for type 0 and by BestellNr for
                        ' type 1. Any other type stops here after the same cleanup as the normal
                        ' end, since only outbound orders are exported.
                        Select Case selectedProfile.Auftragstyp
                            Case 0
                                anzsql = "SELECT szUserdefined" & selectedProfile.UPSPaketAnzahlAFF & " FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlString(AuftragWeiterf) & "'"
                            Case 1
                                anzsql = "SELECT szUserdefined" & selectedProfile.UPSPaketAnzahlAFF & " FROM FK_Auftrag WHERE AuftragsKennung = 2 AND BestellNr = '" & SqlString(AuftragWeiterf) & "'"
                            Case Else
                                AddLog("diese Exportoption wird nicht unterstützt, nur Warenausgänge", "", frmLog.LogIcons.Error)
                                MoveFile()
                                ClearDGV(True)
                                ordermain = Nothing
                                btnWeiterf.Enabled = True
                                btnEinlesen.Enabled = True
                                btnverwerfen.Enabled = True
                                Exit Sub
                        End Select
                        ' A stored count of 0, empty or non-numeric falls back to one package. The
                        ' field is queried again for the value itself.
                        If Val(lc.GetValue(anzsql)) > 0 Then
                            pakanz = Val(lc.GetValue(anzsql))
                        Else
                            pakanz = 1
                        End If
                    Else
                        pakanz = 1
                    End If
                    Try
                        frmMain.ExportUPSXml(AuftragWeiterf, pakanz)
                    Catch ex As Exception
                        AddLog(ex.Message, "", frmLog.LogIcons.Error)
                    End Try
                End If
            End If
            If Not String.IsNullOrEmpty(AuftragWeiterf) Then
                ' VDA printing runs only for delivery-note targets and when ex.Version is not
                ' keinExcel.
                If selectedProfile.VDA_drucken = True And selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS And ex.Version <> Excel.ExcelVersion.keinExcel Then
                    If frmMain.printVDA(AuftragWeiterf) = True Then
                        AddLog("VDA wurde erstellt", "", frmLog.LogIcons.Success)
                    Else
                        AddLog("VDA Erstellung fehlerhaft", "", frmLog.LogIcons.Error)
                    End If
                End If
            End If
            ' The order is finished here. The file is moved and the grid and ordermain are
            ' cleared, so later steps may only use AuftragWeiterf and AuftragsKennung.
            MoveFile()
            ClearDGV(True)
            ordermain = Nothing
            ' Replaces the main form's left panel with the label view for the new document.
            If selectedProfile.Pack2Etikett = True AndAlso Not String.IsNullOrEmpty(AuftragWeiterf) Then
                frmMain.SplitContainer1.Panel1.Controls.Clear()
                frmMain.SplitContainer1.Panel1.Controls.Add(label)
                label.Dock = DockStyle.Fill
                label.Show()
                label.RefreshEtikettLV(AuftragWeiterf, selectedProfile.Auftragskennung_pruef_weiterf, True)
            End If
            ' If both switches are on, this clears the panel again, so the shipping view replaces
            ' the label view.
            If selectedProfile.Pack2Versand = True AndAlso Not String.IsNullOrEmpty(AuftragsKennung) And Not String.IsNullOrEmpty(AuftragWeiterf) Then
                frmMain.SplitContainer1.Panel1.Controls.Clear()
                frmMain.SplitContainer1.Panel1.Controls.Add(send)
                send.Dock = DockStyle.Fill
                send.Show()
                send.LoadAuftrag(AuftragWeiterf, AuftragsKennung)
            End If
        End If
        ' Reached after success and after the non-aborting failures. Every path that returns early
        ' enables the buttons itself.
        btnWeiterf.Enabled = True
        btnEinlesen.Enabled = True
        btnverwerfen.Enabled = True
    End Sub
End Class
