' Fills every control of the settings form from one stored profile when the form loads. The
' profile is read from the path kept under the "profil" key; if it cannot be loaded, a new named
' profile is started instead. Most fields copy straight into a control, stored indices select
' combo entries, and several lists are filled from database queries through main.lc.GetTable or
' from the application folder. The profile's Specialcode decides which shipping tab pages stay and
' whether the service-level data is loaded.
Imports System.IO
Imports System.IO.File
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json
Imports Sap.Data.SQLAnywhere
Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports ZalleNor.Utils

Partial Public Class frmSelect
    Inherits System.Windows.Forms.Form

    Public Sub frmSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Loaded once, before the profile is known, because the same table is bound to
        ' lbDHLLieferart and, in the "1001" branch, to lbUPSLieferart as well.
        Dim Table As DataTable = main.lc.GetTable("SELECT Text FROM FK_Lieferart")
        Dim FormProjekts As String()
        Try

            ' Any exception while reading or deserializing the stored profile sends control to the
            ' Catch block, which starts a new profile instead.
            selectedProfile = Serializer.DeSerializeProfile(rw.Read("profil", "", ""))
        Catch ex As Exception
            selectedProfile = New Profile
            ' InputBox returns an empty string when the user cancels, so cancelling and entering
            ' no name are handled the same way.
            selectedProfile.Profilname = InputBox("Bitte geben Sie einen Profilnamen ein", "neues Profil")
            If String.IsNullOrEmpty(selectedProfile.Profilname) Then
                ' Exit Sub is needed after Close so the rest of the handler does not run against a
                ' profile that has no name.
                Me.Close()
                Exit Sub
            End If
            ' Only the path of the new profile file is recorded here, as
            ' AppData\TormeLio\ZalleNor\Profiles\<name>.lpp.
            rw.Save("profil", System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Profiles\" & frmMain.ReplaceInvalidFileNameChars(selectedProfile.Profilname) & ".lpp", "")
        End Try

        ' Runs only after selectedProfile is set, whether it was loaded or newly created.
        CheckProfilverzeichnisse()

        cmbPrinter.Items.Clear()
        ' Each installed printer is added in turn; the entry whose name equals the stored printer
        ' is selected. If none matches, the combo stays unselected after the Clear.
        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            cmbPrinter.Items.Add(System.Drawing.Printing.PrinterSettings.InstalledPrinters(i))
            If System.Drawing.Printing.PrinterSettings.InstalledPrinters(i) = selectedProfile.Printer Then
                cmbPrinter.SelectedIndex = i
            End If
        Next

        cmbDatensammlerimportTyp.SelectedIndex = selectedProfile.DatensammlerimportTyp

        chkAutoprint.Checked = selectedProfile.PrintAuto
        chkDocumentAutoopen.Checked = selectedProfile.DocumentAutoopen
        txtAcrobatDir.Text = selectedProfile.Adobereaderpath

        txtFiles2Order.Text = selectedProfile.Files2Orderpath

        chkPDF2BestellNr.Checked = selectedProfile.PDF2BestellNr
        chkAnzahlAusdruckAFF.Checked = selectedProfile.PrinterAnzahlAusdruckAFFChk
        ' The stored count starts at 1 and the combo index at 0, so a count of 1 selects index 0
        ' and 3 selects index 2. The stored value must therefore be between 1 and the number of
        ' entries.
        cmbAnzahlAusdruckAFF.SelectedIndex = selectedProfile.PrinterAnzahlAusdruckAFF - 1

        chkBestätigungsdialg.Checked = selectedProfile.Weiterführen_bestätigen
        DTPackliste_abDatum.Value = selectedProfile.PacklisteDatum

        ' The four part settings are stored as plain combo indices and are assigned unchanged.
        cmbChargengererierung1.SelectedIndex = selectedProfile.Chargengererierung1
        cmbChargengererierung2.SelectedIndex = selectedProfile.Chargengererierung2
        cmbChargengererierung3.SelectedIndex = selectedProfile.Chargengererierung3
        cmbChargengererierung4.SelectedIndex = selectedProfile.Chargengererierung4
        chkChargenPrüfungTeil1.Checked = selectedProfile.ChargenCheckTeil1
        chkChargenPrüfungTeil2.Checked = selectedProfile.ChargenCheckTeil2
        chkChargenPrüfungTeil3.Checked = selectedProfile.ChargenCheckTeil3
        chkChargenPrüfungTeil4.Checked = selectedProfile.ChargenCheckTeil4
        cmbChargengererierungDatum.Text = selectedProfile.ChargengererierungDatum
        txtChargengenerierungTrennzeichen.Text = selectedProfile.ChargengererierungTrennzeichen
        ChkWAChargenWildcardAutozuweisung.Checked = selectedProfile.ChargenCheckWildcardAutozuweisung


        ' Only number ranges with Kennung 1, 2 or 3 are offered, sorted by Kennung, and the first
        ' one is preselected.
        cmbAuftragsart.DataSource = main.lc.GetTable("SELECT Kennung,Bezeichnung FROM FK_Nummerkreis WHERE Kennung IN (1,2,3) ORDER BY Kennung")
        cmbAuftragsart.DisplayMember = "Bezeichnung"
        cmbAuftragsart.SelectedIndex = 0

        cmbFormularzuweisungUeber.SelectedIndex = selectedProfile.FOPxslMatrixOrt
        ' The column comes from the profile and is joined into the SQL text. ISNULL replaces null
        ' values with an empty string, and LOWER with DISTINCT makes spellings that differ only in
        ' case share one entry.
        cmbFormularzuweisungOrt.DataSource = main.lc.GetTable("SELECT DISTINCT(LOWER(isnull(" & selectedProfile.GetDruckXSLZuweisungOrt & ",''," & selectedProfile.GetDruckXSLZuweisungOrt & "))) as Ort FROM FK_Auftrag ORDER BY Ort")
        cmbFormularzuweisungOrt.DisplayMember = "Ort"

        ' Only file names are shown, so the full paths of the .xsl files in the application folder
        ' are cut down to names in place.
        FormProjekts = Directory.GetFiles(System.AppDomain.CurrentDomain.BaseDirectory, "*.xsl")
        For i = 0 To FormProjekts.Count - 1
            FormProjekts(i) = Path.GetFileName(FormProjekts(i))
        Next

        cmbVorlage.DataSource = FormProjekts
        Try
            ' With no .xsl file the list is empty and setting index 0 throws; the error is
            ' swallowed so loading continues.
            cmbVorlage.SelectedIndex = 0
        Catch ex As Exception

        End Try
        ListViewDruckvorlagenmatrix.Items.Clear()

        If selectedProfile.FOPxslMatrix IsNot Nothing Then
            For Each item In selectedProfile.FOPxslMatrix
                ' Each matrix entry becomes a row of entry, order type and xsl file. The order
                ' type is shown as the name of the IPluginLP.Ordertype member for Kennung.
                ListViewDruckvorlagenmatrix.Items.Add(New ListViewItem(New String() {item.Eintrag, CType(item.Kennung, IPluginLP.Ordertype).ToString, item.xsl}))
                ' The raw Kennung number is kept in the Tag of the second column, because that
                ' column shows only the enum name.
                ListViewDruckvorlagenmatrix.Items(ListViewDruckvorlagenmatrix.Items.Count - 1).SubItems(1).Tag = item.Kennung
            Next
        End If
        chkPacklistenachLfDnr.Checked = selectedProfile.PacklistenachLfDnr
        chkPacklisteLagerberücksichtigen.Checked = selectedProfile.PacklisteLagerberücksichtigen
        cmbPacklistensortierungOrientierung.SelectedIndex = selectedProfile.PacklistensortierungOrientierung
        cmbPacklistensortierungÜberTeilstring.SelectedIndex = selectedProfile.PacklistensortierungÜberTeilstring
        numPacklistensortierungAnzahl.Value = selectedProfile.PacklistensortierungAnzahl
        chkPacklistemitMenge.Checked = selectedProfile.PacklistensortierungmitMenge
        chkPacklisteinklLager.Checked = selectedProfile.PacklisteLagerDruck
        chkPacklisteinklLagerort.Checked = selectedProfile.PacklisteLagerortDruck
        chkPacklistedrucken.Checked = selectedProfile.PacklisteDrucken
        chkPacklisteopen.Checked = selectedProfile.Packlisteopen

        txtPacklisteAblageort.Text = selectedProfile.PacklistePDFAblage
        ChkPackEAN.Checked = selectedProfile.PacklisteEAN
        chkPacklisteXMLOnly.Checked = selectedProfile.PacklisteXMLOnly
        chkPacklisteXMLAdd.Checked = selectedProfile.PacklisteXMLAdd

        chkPacklistebezahlt.Checked = selectedProfile.chkPacklistebezahlt
        ChkImportTxtfiles.Checked = selectedProfile.DateiimportPack
        ChkImportTxtfilesAutoOpen.Checked = selectedProfile.DateiimportPackAutoOpen
        chkmitCharge_im_Lagerort.Checked = selectedProfile.mitCharge_im_Lagerort
        cmbFiletype.SelectedIndex = selectedProfile.Filetype
        chkImportinTab.Checked = selectedProfile.ImportInTabelle
        chkPosnichtzusammenfassen.Checked = selectedProfile.Pos_nicht_zusammenfassen

        cmbArtikelkennung.SelectedIndex = selectedProfile.Artikelkennung
        cmbAuftragstyp.SelectedIndex = selectedProfile.Auftragstyp
        cmbTrennzeichen.SelectedIndex = selectedProfile.Trennzeichen
        chkDateneingabe_zeilenweise.Checked = selectedProfile.Dateneingabe_zeilenweise
        chkmitStck.Checked = selectedProfile.mitStck
        chkmitChargenvoreinstellung.Checked = selectedProfile.mitChargenvoreinstellung
        cmbmitChargenvoreinstellungFormat.SelectedIndex = selectedProfile.mitChargenvoreinstellungFormat

        rbmitCharge_im_Lagerort.Checked = selectedProfile.mitCharge_in_Lagerort
        rbmitCharge_im_eBay.Checked = selectedProfile.mitCharge_in_eBay

        txtImportFolder.Text = selectedProfile.DateiimportPackVerzeichnis
        txtArtikelliste.Text = selectedProfile.Artikelliste
        chkmit_Nichtlagerartikel.Checked = selectedProfile.mit_Nichtlagerartikel
        chkPack_Pakanzahl_in_NB.Checked = selectedProfile.Pack_Pakanzahl_in_NB


        'tabImportweiterf
        If selectedProfile.Direktimport Then
            ' The radio buttons are set explicitly in pairs so exactly one import mode is checked.
            ' If neither Direktimport nor DirektimportAuftragstabelle is set, none of the three is
            ' touched and they keep their designer state.
            If selectedProfile.DirektimportAuto Then
                rbnImportDirektAuto.Checked = True
                rbnImportDirekt.Checked = False
            Else
                rbnImportDirekt.Checked = True
                rbnImportDirektAuto.Checked = False
            End If
            rbnDirektimportInAuftragstabelle.Checked = False
        ElseIf selectedProfile.DirektimportAuftragstabelle Then
            rbnDirektimportInAuftragstabelle.Checked = True
            rbnImportDirekt.Checked = False
            rbnImportDirektAuto.Checked = False
        End If


        chkWfNLonlyone.Checked = selectedProfile.WfNLonlyone
        chkmitNullPosition.Checked = selectedProfile.mitNullPosition
        chkWeiterführen_alte_Bemerkungen_beibehalten.Checked = selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten
        chkLSDatumausAB.Checked = selectedProfile.LSDatum_aus_AB

        txt_erlaubte_Abweichung_pos.Text = selectedProfile.erlaubte_Abweichung_pos
        txt_erlaubte_Abweichung_neg.Text = selectedProfile.erlaubte_Abweichung_neg
        chkAbbruchBeiFalschemArtikel.Checked = selectedProfile.AbbruchBeiFalschemArtikel

        chkMitNeuemBestandWeiterfuehren.Checked = selectedProfile.MitNeuemBestandWeiterfuehren

        chkTeilweiterführung.Checked = selectedProfile.Teilweiterführung


        chkLSzuRG.Checked = selectedProfile.LSzuRGzusätzlichWeiterführen
        ' The stored mode checks one radio button. Every LS mode enables grpLSOptionen and both
        ' check modes enable grpPruefoptionen. Neither group is disabled here, and any value not
        ' listed is treated like forwarding as LS.
        Select Case selectedProfile.Auftragskennung_pruef_weiterf
            Case Lexware.Type.LS
                rbnweiterf_LS.Checked = True
                grpLSOptionen.Enabled = True
            Case Lexware.Type.RG
                rbnweiterf_RG.Checked = True
            Case Lexware.Type.WE
                rbnweiterf_WE.Checked = True
            Case Lexware.Type.LS_Prüfen
                rbnpruefen_LS.Checked = True
                grpLSOptionen.Enabled = True
                grpPruefoptionen.Enabled = True
            Case Lexware.Type.RG_Prüfen
                rbnpruefen_RG.Checked = True
                grpPruefoptionen.Enabled = True
            Case Lexware.Type.LS_Einbuchen
                rbnzurück_LS.Checked = True
                grpLSOptionen.Enabled = True
            Case Else
                rbnweiterf_LS.Checked = True
                grpLSOptionen.Enabled = True
        End Select
        ' The additional LS-to-RG option is offered only in plain LS forwarding mode, which
        ' includes the fallback case.
        chkLSzuRG.Enabled = rbnweiterf_LS.Checked


        chkAuftragLS_drucken.Checked = selectedProfile.Auftrag_drucken
        chkAuftragRG_drucken.Checked = selectedProfile.Auftrag_druckenRG
        chkVDA_drucken.Checked = selectedProfile.VDA_drucken

        cmbLieferadressenkennung.SelectedIndex = selectedProfile.Lieferadressenkennung
        cmbKennung_in_Kundenadressen.SelectedIndex = selectedProfile.Kennung_in_Kundenadressen

        txtAuftragExPDFLSDir.Text = selectedProfile.AuftragsExPDFDir
        txtAuftragExPDFRGDir.Text = selectedProfile.AuftragsExPDFDirRG

        cmbPrueftextauftragsfreifeld.SelectedIndex = selectedProfile.Pruefstand_AAFreifeld
        txtPruefung_vollst.Text = selectedProfile.Pruefung_vollst
        txtPruefung_unvollst.Text = selectedProfile.Pruefung_unvollst
        chkABschließen.Checked = selectedProfile.AB_immer_abschließen

        chkDirektimportAmerikaTastatur.Checked = selectedProfile.Keyboardlayoutdt
        chkmitZusatzangaben.Checked = selectedProfile.mitZusatzangaben
        chkmitCharge.Checked = selectedProfile.mitCharge

        chkDHLExport.Checked = selectedProfile.DHLEasyLogExport
        txtDHLAblageVz.Text = selectedProfile.DHLEasyLogExportVz
        chkEasylogAblageTrack.Checked = selectedProfile.DHLEasylogAblageTrackChk
        txtEasylogAblageTrack.Text = selectedProfile.DHLEasylogAblageTrack
        chkEditPaketanzahl.Checked = selectedProfile.EditPaketAnzahlChk
        chkDHLPaketAnzahl.Checked = selectedProfile.DHLPaketAnzahlChk
        ' Stored as a count starting at 1, like PrinterAnzahlAusdruckAFF, so 2 selects index 1.
        cmbDHLAFFPaketanzahl.SelectedIndex = selectedProfile.DHLPaketAnzahlAFF - 1
        chkErweiterteAuftragssuche.Checked = selectedProfile.ErweiterteAuftragssuche

        lbDHLLieferart.DataSource = Table
        lbDHLLieferart.DisplayMember = "Text"
        chkMengeÜbernehmen.Checked = selectedProfile.DirektimportAuftragstabelleMengeÜbernehmen

        If Table IsNot Nothing Then
            For i = 0 To Table.Rows.Count - 1
                ' DHLEasylogLieferart holds names with a comma on each side. The search uses
                ' delimited names so ",Paket,Express," matches the row "Paket" but not a row
                ' "Pak".
                If selectedProfile.DHLEasylogLieferart.Contains("," & Table.Rows(i).Item("Text") & ",") Then
                    Try
                        lbDHLLieferart.SelectedIndex = i
                    Catch ex As Exception
                        ' If a selection fails, that row is skipped and the remaining rows are
                        ' still checked.
                        Continue For
                    End Try
                End If
            Next
        End If
        ' Index 0 of cmbLieferadressenkennung disables the customer-address identifier choice; any
        ' higher index enables it.
        If selectedProfile.Lieferadressenkennung > 0 Then
            cmbKennung_in_Kundenadressen.Enabled = True
        Else
            cmbKennung_in_Kundenadressen.Enabled = False
        End If
        ' "1001" is tested first, so a Specialcode containing both codes follows this branch. It
        ' loads the service levels, restores their mappings, fills the shipping lists and removes
        ' TabPage6.
        If selectedProfile.Specialcode.Contains("1001") Then
            cmbUPSServiceLevel.DataSource = GetUPSServicelevel()
            cmbUPSServiceLevel.DisplayMember = "name"
            ' UPSServicelevelzuweisungen holds "id,lwkey" pairs separated by semicolons. For
            ' "11,A;65,B", the level with id "11" gets lwkey "A" and id "65" gets "B".
            Dim ups = Split(selectedProfile.UPSServicelevelzuweisungen, ";")
            For Each item In ups
                Dim felder = Split(item, ",")
                For i = 0 To cmbUPSServiceLevel.Items.Count - 1
                    If cmbUPSServiceLevel.Items(i).item("id") = felder(0) Then cmbUPSServiceLevel.Items(i).item("lwkey") = felder(1)
                Next
            Next
            ' Shows the mapped key of the first service level, so the list must contain at least
            ' one level.
            txtUPSServiceLevel.Text = cmbUPSServiceLevel.Items(0).item("lwkey")

            UPSWorldshipXMLCreate.Checked = selectedProfile.UPSWorldshipXMLCreate
            grpUPS.Enabled = selectedProfile.UPSWorldshipXMLCreate
            txtUPSCompanyName.Text = selectedProfile.UPSShipperCompanyName
            txtUPSMessage.Text = selectedProfile.UPSNotificationMessage
            txtDescriptionOfGoods.Text = selectedProfile.UPSDescriptionOfGoods
            lbUPSLieferart.DataSource = Table
            lbUPSLieferart.DisplayMember = "Text"
            If Table IsNot Nothing Then
                For i = 0 To Table.Rows.Count - 1
                    If selectedProfile.UPSWorldshipXMLLieferart.Contains("," & Table.Rows(i).Item("Text") & ",") Then
                        lbUPSLieferart.SelectedIndex = i
                    End If
                Next
            End If
            ' The DHL list is bound and preselected again with the same delimited-name test, this
            ' time without the error handling used above.
            lbDHLLieferart.DataSource = Table
            lbDHLLieferart.DisplayMember = "Text"
            If Table IsNot Nothing Then
                For i = 0 To Table.Rows.Count - 1
                    If selectedProfile.DHLEasylogLieferart.Contains("," & Table.Rows(i).Item("Text") & ",") Then
                        lbDHLLieferart.SelectedIndex = i
                    End If
                Next
            End If

            chkUPSPaketAnzahlChk.Checked = selectedProfile.UPSPaketAnzahlChk
            cmbUPSPaketAnzahlAFF.SelectedIndex = selectedProfile.UPSPaketAnzahlAFF - 1
            Try
                ' A page that is already gone or fails to remove is ignored, so loading continues.
                TabControl1.TabPages.Remove(TabControl1.TabPages("TabPage6"))
            Catch ex As Exception

            End Try
        ElseIf selectedProfile.Specialcode.Contains("1003") Then
            Try
                ' With "1003" only TabPage5 is removed and TabPage6 stays.
                TabControl1.TabPages.Remove(TabControl1.TabPages("TabPage5"))
            Catch ex As Exception

            End Try

        Else

            Try
                ' Without either code both shipping pages are removed. If the first removal
                ' throws, the second is skipped.
                TabControl1.TabPages.Remove(TabControl1.TabPages("TabPage5"))
                TabControl1.TabPages.Remove(TabControl1.TabPages("TabPage6"))
            Catch ex As Exception

            End Try
        End If

        'cmbMengenumrechnung
        Dim dtMengenumrechnung As DataTable = main.lc.GetTable("SELECT EinheitenNr,Text,'/ 1000 bei Einheit ' + Text AS Anzeige FROM FK_Einheiten")
        Dim dtMengenumrechnung2 As New DataTable
        If dtMengenumrechnung IsNot Nothing Then
            ' Clone copies only the columns. This lets the "keine Berechnung" row come first,
            ' ahead of the imported unit rows.
            dtMengenumrechnung2 = dtMengenumrechnung.Clone
            dtMengenumrechnung2.Rows.Add(0, "", "keine Berechnung")

            For Each row As DataRow In dtMengenumrechnung.Rows
                dtMengenumrechnung2.ImportRow(row)
            Next

        Else
            ' If the query returns no table, the three columns are built by hand so the combo
            ' still offers the no-calculation entry.
            dtMengenumrechnung2.Columns.Add("EinheitenNr")
            dtMengenumrechnung2.Columns.Add("Text")
            dtMengenumrechnung2.Columns.Add("Anzeige")
            dtMengenumrechnung2.Rows.Add(0, "", "keine Berechnung")

        End If
        cmbMengenumrechnung.DataSource = dtMengenumrechnung2
        cmbMengenumrechnung.DisplayMember = "Anzeige"
        ' Selects the first row whose Text equals the stored unit, then stops searching.
        For i As Integer = 0 To cmbMengenumrechnung.DataSource.Rows.Count - 1
            If cmbMengenumrechnung.DataSource.Rows(i).Item("Text") = selectedProfile.Einheitumrechnung Then
                cmbMengenumrechnung.SelectedIndex = i
                Exit For
            End If
        Next


        'Warengruppenbehandlung
        Dim dtWarengrp As DataTable = main.lc.GetTable("SELECT WarengrpNr, Bezeichnung FROM FK_Warengruppe")

        ClbWarenGrpList.DataSource = dtWarengrp
        ClbWarenGrpList.DisplayMember = "Bezeichnung"

        ' Each bound item is a row of the product-group table; it is checked when its WarengrpNr
        ' is contained in the profile's WarenGrpListe.
        For i = 0 To ClbWarenGrpList.Items.Count - 1
            If selectedProfile.WarenGrpListe.Contains(ClbWarenGrpList.Items.Item(i)("WarengrpNr")) Then
                ClbWarenGrpList.SetItemChecked(i, True)
            End If
        Next

        ' Both settings are copied last, after all lists are bound.
        chkPack2Versand.Checked = selectedProfile.Pack2Versand
        chkPack2Etikett.Checked = selectedProfile.Pack2Etikett

End Sub


End Class
