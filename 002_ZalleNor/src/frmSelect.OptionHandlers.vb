' A settings dialog for one profile, held in the shared selectedProfile object. Most change and
' click handlers write their control's new state straight into selectedProfile as the user edits,
' and switch dependent controls on or off. Some handlers also clear child checkboxes, and those
' children's own handlers then clear their profile flags. OK_Button_Click copies the values that
' have no change handler, rebuilds the composite strings, arrays and lists, and serializes the
' profile to the path stored under "profil". Edits made through the handlers reach selectedProfile
' at once, but in this file only OK_Button_Click writes the profile to disk.
Imports System.IO
Imports System.Xml.Serialization
Imports LexCom.Base
Imports LexCom.Lists
Imports Renci.SshNet
Imports RestSharp

Partial Public Class frmSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the remaining control-to-profile copies, then serializes and closes. Serialization
    ''' comes last so that the saved file holds every assignment above, including those made earlier
    ''' by the change handlers.
    ''' </summary>
    Public Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click


        ' DirektimportAuto is true only after rbnImportDirektAuto was checked. So the main form's
        ' 10-second scanner timer runs for the automatic direct-import mode and is stopped for
        ' both other import modes.
        If selectedProfile.DirektimportAuto = True Then
            frmMain.timerScannerimport10s.Start()
        Else
            frmMain.timerScannerimport10s.Stop()
        End If
        Try
            If selectedProfile.Direktimport = True Then
                If System.IO.Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\") Then
                Else
                End If
            Else
                ' This branch runs only when direct import is off, and only if the folder exists.
                ' A missing folder leaves the main form's FileSystemWatcher on its previous path.
                ' Any exception in this block is shown in a box titled "Direkt", and saving goes
                ' on.
                If System.IO.Directory.Exists(selectedProfile.DateiimportPackVerzeichnis) Then
                    frmMain.FileSystemWatcher.Path = selectedProfile.DateiimportPackVerzeichnis
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Direkt")
        End Try
        Try
            ' If no unit-conversion item is selected or the lookup fails, the exception is
            ' swallowed and Einheitumrechnung keeps its earlier value.
            selectedProfile.Einheitumrechnung = cmbMengenumrechnung.SelectedItem("Text")
        Catch ex As Exception

        End Try
        Try
            ' Rebuilds the print-template matrix from the list view, one entry per row. Column 1's
            ' Tag becomes Kennung, column 0's text becomes Eintrag and column 2's text becomes
            ' xsl. An empty list gives an upper bound of -1, which is an empty array. The array is
            ' assigned only after the loop, so a failure leaves FOPxslMatrix untouched.
            Dim legend(ListViewDruckvorlagenmatrix.Items.Count - 1) As Profile.FOP
            For i = 0 To ListViewDruckvorlagenmatrix.Items.Count - 1
                legend(i).Kennung = ListViewDruckvorlagenmatrix.Items(i).SubItems(1).Tag
                legend(i).Eintrag = ListViewDruckvorlagenmatrix.Items(i).SubItems(0).Text
                legend(i).xsl = ListViewDruckvorlagenmatrix.Items(i).SubItems(2).Text
            Next
            selectedProfile.FOPxslMatrix = legend
        Catch ex As Exception

        End Try
        ' Indexes are stored as-is. A combo with no selection stores -1.
        selectedProfile.Chargengererierung1 = cmbChargengererierung1.SelectedIndex
        selectedProfile.Chargengererierung2 = cmbChargengererierung2.SelectedIndex
        selectedProfile.Chargengererierung3 = cmbChargengererierung3.SelectedIndex
        selectedProfile.Chargengererierung4 = cmbChargengererierung4.SelectedIndex
        selectedProfile.ChargenCheckTeil1 = chkChargenPrüfungTeil1.Checked
        selectedProfile.ChargenCheckTeil2 = chkChargenPrüfungTeil2.Checked
        selectedProfile.ChargenCheckTeil3 = chkChargenPrüfungTeil3.Checked
        selectedProfile.ChargenCheckTeil4 = chkChargenPrüfungTeil4.Checked

        ' Stores the selected item object itself, not its index, unlike the four batch-generation
        ' combos above.
        selectedProfile.ChargengererierungDatum = cmbChargengererierungDatum.SelectedItem
        selectedProfile.ChargengererierungTrennzeichen = txtChargengenerierungTrennzeichen.Text
        selectedProfile.PacklisteLagerberücksichtigen = chkPacklisteLagerberücksichtigen.Checked
        selectedProfile.PacklistensortierungOrientierung = cmbPacklistensortierungOrientierung.SelectedIndex
        selectedProfile.PacklistensortierungÜberTeilstring = cmbPacklistensortierungÜberTeilstring.SelectedIndex
        selectedProfile.PacklistensortierungAnzahl = numPacklistensortierungAnzahl.Value
        selectedProfile.PacklisteLagerDruck = chkPacklisteinklLager.Checked
        selectedProfile.PacklisteLagerortDruck = chkPacklisteinklLagerort.Checked
        selectedProfile.PacklisteDrucken = chkPacklistedrucken.Checked
        selectedProfile.Packlisteopen = chkPacklisteopen.Checked
        selectedProfile.PacklistePDFAblage = txtPacklisteAblageort.Text
        selectedProfile.PacklisteDatum = DTPackliste_abDatum.Value
        selectedProfile.DateiimportPackAutoOpen = ChkImportTxtfilesAutoOpen.Checked

        selectedProfile.PacklisteXMLOnly = chkPacklisteXMLOnly.Checked
        selectedProfile.PacklisteXMLAdd = chkPacklisteXMLAdd.Checked
        selectedProfile.UPSDescriptionOfGoods = txtDescriptionOfGoods.Text
        selectedProfile.UPSShipperCompanyName = txtUPSCompanyName.Text
        selectedProfile.UPSNotificationMessage = txtUPSMessage.Text
        ' The package-count combos are zero-based and the stored count is one-based. Index 0 saves
        ' 1, index 2 saves 3, and no selection (-1) saves 0.
        selectedProfile.UPSPaketAnzahlAFF = cmbUPSPaketAnzahlAFF.SelectedIndex + 1
        selectedProfile.DHLPaketAnzahlAFF = cmbDHLAFFPaketanzahl.SelectedIndex + 1
        ' Val only accepts a period as the decimal separator and stops at the first character it
        ' cannot read. "2,5" becomes "2.5" and gives 2.5. Text that does not start with a number
        ' gives 0.
        selectedProfile.erlaubte_Abweichung_pos = Val(txt_erlaubte_Abweichung_pos.Text.Replace(",", "."))
        selectedProfile.erlaubte_Abweichung_neg = Val(txt_erlaubte_Abweichung_neg.Text.Replace(",", "."))
        selectedProfile.Pruefung_vollst = txtPruefung_vollst.Text
        selectedProfile.Pruefung_unvollst = txtPruefung_unvollst.Text
        selectedProfile.PrinterAnzahlAusdruckAFF = cmbAnzahlAusdruckAFF.SelectedIndex + 1
        ' The list is written with a comma before and after every entry, so each entry sits
        ' between two commas. Selecting "A" and "B" yields ",A,B,". No selection yields ",".
        selectedProfile.UPSWorldshipXMLLieferart = ","
        For Each itm In lbUPSLieferart.SelectedItems
            selectedProfile.UPSWorldshipXMLLieferart &= itm("Text") & ","
        Next
        selectedProfile.DHLEasylogLieferart = ","
        For Each itm In lbDHLLieferart.SelectedItems
            selectedProfile.DHLEasylogLieferart &= itm("Text") & ","
        Next
        ' Unlike the lists above, every row of the service-level combo is written, not just the
        ' selected one. Each row becomes "id,lwkey" and rows are joined with ";". An empty key
        ' gives "ES,", and all five defaults with no keys give "EP,;ES,;EX,;ST,;SV,".
        selectedProfile.UPSServicelevelzuweisungen = ""
        For Each Items As DataRowView In cmbUPSServiceLevel.Items
            If Not String.IsNullOrEmpty(selectedProfile.UPSServicelevelzuweisungen) Then
                selectedProfile.UPSServicelevelzuweisungen += ";"
            End If
            selectedProfile.UPSServicelevelzuweisungen &= Items.Item("id") & "," & Items.Item("lwkey")

        Next

        ' The list is cleared before refilling, so unchecked product groups drop out. Only the
        ' WarengrpNr of checked items is kept.
        selectedProfile.WarenGrpListe.Clear()
        For index = 0 To ClbWarenGrpList.CheckedItems.Count - 1
            selectedProfile.WarenGrpListe.Add(ClbWarenGrpList.CheckedItems(index)("WarengrpNr"))
        Next

        selectedProfile.Artikelliste = txtArtikelliste.Text


        ' The target file path comes from rw under the key "profil". DialogResult is set only
        ' after a successful save. An exception here would skip closing the dialog.
        Serializer.SerializeProfile(selectedProfile, rw.Read("profil", "", ""))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds the five UPS service levels with empty lwkey values. The lwkey column is later edited
    ''' through txtUPSServiceLevel and joined into UPSServicelevelzuweisungen by OK_Button_Click.
    ''' </summary>
    Private Function GetUPSServicelevel() As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("id")
        dt.Columns.Add("name")
        dt.Columns.Add("lwkey")
        dt.Rows.Add("EP", "Express Plus or Worldwide Express Plus", "")
        dt.Rows.Add("ES", "Express or Worldwide Express", "")
        dt.Rows.Add("EX", "Expedited or Worldwide Expedited", "")
        dt.Rows.Add("ST", "Standard", "")
        dt.Rows.Add("SV", "Express Saver or Worldwide Saver", "")

        Return dt
    End Function

    ''' <summary>
    ''' The dialog opens in the folder saved under "OpenFileDialog" in rw. The chosen file's folder
    ''' is saved back, so the next browse starts there. Setting txtAcrobatDir.Text also fires
    ''' txtAcrobatDir_TextChanged, which writes the same path to Adobereaderpath again.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnAcrobatlocation.Click

        OpenFileDialog.InitialDirectory = rw.Read("OpenFileDialog", "", "")
        If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            rw.Save("OpenFileDialog", System.IO.Path.GetDirectoryName(OpenFileDialog.FileName), "")
            selectedProfile.Adobereaderpath = OpenFileDialog.FileName
            txtAcrobatDir.Text = OpenFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' A radio button raises CheckedChanged both when it is checked and when it is unchecked. When
    ''' checked, this selects import into the order table and clears both direct-import flags. When
    ''' unchecked, it unchecks chkMengeÜbernehmen, whose handler clears
    ''' DirektimportAuftragstabelleMengeÜbernehmen. The two direct-import radio handlers reset
    ''' DirektimportAuftragstabelle.
    ''' </summary>
    Private Sub rbnDirektimportInAuftragstabelle_CheckedChanged(sender As Object, e As EventArgs) Handles rbnDirektimportInAuftragstabelle.CheckedChanged
        If rbnDirektimportInAuftragstabelle.Checked = True Then
            selectedProfile.Direktimport = False
            selectedProfile.DirektimportAuto = False
            selectedProfile.DirektimportAuftragstabelle = True
            chkImportinTab.Enabled = False
            cmbDatensammlerimportTyp.Enabled = False
        Else
            cmbDatensammlerimportTyp.Enabled = True
            chkMengeÜbernehmen.Checked = False
        End If
        grpMengeÜbernehmen.Enabled = rbnDirektimportInAuftragstabelle.Checked
    End Sub

    ''' <summary>
    ''' Manual direct import sets Direktimport true, DirektimportAuto false and
    ''' DirektimportAuftragstabelle false. OK_Button_Click therefore stops the scanner timer for
    ''' this mode.
    ''' </summary>
    Private Sub rbnImportDirekt_CheckedChanged(sender As Object, e As EventArgs) Handles rbnImportDirekt.CheckedChanged
        If rbnImportDirekt.Checked = True Then
            selectedProfile.Direktimport = True
            selectedProfile.DirektimportAuto = False
            chkImportinTab.Enabled = True
            selectedProfile.DirektimportAuftragstabelle = False
        End If
    End Sub

    ''' <summary>
    ''' Automatic direct import is the only mode that sets DirektimportAuto true. That flag makes
    ''' OK_Button_Click start the main form's scanner timer.
    ''' </summary>
    Private Sub rbnImportDirektAuto_CheckedChanged(sender As Object, e As EventArgs) Handles rbnImportDirektAuto.CheckedChanged
        If rbnImportDirektAuto.Checked = True Then
            selectedProfile.Direktimport = True
            selectedProfile.DirektimportAuto = True
            chkImportinTab.Enabled = True
            selectedProfile.DirektimportAuftragstabelle = False
        End If
    End Sub


    ''' <summary>
    ''' One checkbox gates the folder, browse button, auto-open and file-type controls. It also sets
    ''' DateiimportPack directly, while the folder path is stored by btnImportFolderBrowser_Click.
    ''' </summary>
    Private Sub ChkImportTxtfiles_CheckedChanged(sender As Object, e As EventArgs) Handles ChkImportTxtfiles.CheckedChanged
        btnImportFolderBrowser.Enabled = ChkImportTxtfiles.Checked
        txtImportFolder.Enabled = ChkImportTxtfiles.Checked
        ChkImportTxtfilesAutoOpen.Enabled = ChkImportTxtfiles.Checked
        cmbFiletype.Enabled = ChkImportTxtfiles.Checked
        selectedProfile.DateiimportPack = ChkImportTxtfiles.Checked

    End Sub

    ''' <summary>
    ''' Folder is stored only if the user confirms the dialog. Cancelling leaves both the text box
    ''' and DateiimportPackVerzeichnis unchanged.
    ''' </summary>
    Private Sub btnImportFolderBrowser_Click(sender As Object, e As EventArgs) Handles btnImportFolderBrowser.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportFolder.Text = FolderBrowserDialog.SelectedPath
            selectedProfile.DateiimportPackVerzeichnis = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub chkAutoprint_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoprint.CheckedChanged
        selectedProfile.PrintAuto = chkAutoprint.Checked
    End Sub

    Private Sub chkDocumentAutoopen_CheckedChanged(sender As Object, e As EventArgs) Handles chkDocumentAutoopen.CheckedChanged
        selectedProfile.DocumentAutoopen = chkDocumentAutoopen.Checked
    End Sub

    Private Sub cmbPrinter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPrinter.SelectedIndexChanged
        selectedProfile.Printer = cmbPrinter.SelectedItem
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbArtikelkennung.SelectedIndexChanged
        selectedProfile.Artikelkennung = cmbArtikelkennung.SelectedIndex
    End Sub

    Private Sub cmbAuftragstyp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAuftragstyp.SelectedIndexChanged
        selectedProfile.Auftragstyp = cmbAuftragstyp.SelectedIndex

    End Sub

    Private Sub cmbTrennzeichen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTrennzeichen.SelectedIndexChanged
        selectedProfile.Trennzeichen = cmbTrennzeichen.SelectedIndex
    End Sub


    ''' <summary>
    ''' Unchecking mitStck unchecks its two sub-options, and their handlers then clear
    ''' mitZusatzangaben and mitCharge. The chkmitCharge handler goes on to clear the batch-preset
    ''' and storage-location options, so one uncheck resets the whole chain.
    ''' </summary>
    Private Sub chkmitStck_CheckedChanged(sender As Object, e As EventArgs) Handles chkmitStck.CheckedChanged
        selectedProfile.mitStck = chkmitStck.Checked
        chkmitZusatzangaben.Enabled = chkmitStck.Checked
        chkmitCharge.Enabled = chkmitStck.Checked
        If chkmitStck.Checked = False Then
            chkmitZusatzangaben.Checked = False
            chkmitCharge.Checked = False
        End If

    End Sub

    Private Sub chkDateneingabe_zeilenweise_CheckedChanged(sender As Object, e As EventArgs) Handles chkDateneingabe_zeilenweise.CheckedChanged
        selectedProfile.Dateneingabe_zeilenweise = chkDateneingabe_zeilenweise.Checked
    End Sub

    Private Sub chkAbbruchBeiFalschemArtikel_CheckedChanged(sender As Object, e As EventArgs) Handles chkAbbruchBeiFalschemArtikel.CheckedChanged
        selectedProfile.AbbruchBeiFalschemArtikel = chkAbbruchBeiFalschemArtikel.Checked
    End Sub

    Private Sub chkMitNeuemBestandWeiterfuehren_CheckedChanged(sender As Object, e As EventArgs) Handles chkMitNeuemBestandWeiterfuehren.CheckedChanged
        selectedProfile.MitNeuemBestandWeiterfuehren = chkMitNeuemBestandWeiterfuehren.Checked
    End Sub

    Private Sub chkTeilweiterführung_CheckedChanged(sender As Object, e As EventArgs) Handles chkTeilweiterführung.CheckedChanged
        selectedProfile.Teilweiterführung = chkTeilweiterführung.Checked
    End Sub


    ''' <summary>
    ''' The radio handlers share one group-enable pattern. LS options are on for LS, LS_Prüfen and
    ''' LS_Einbuchen. RG options are on for RG and RG_Prüfen. Check options are on only for the two
    ''' _Prüfen modes. Leaving LS clears chkLSzuRG, whose handler resets
    ''' LSzuRGzusätzlichWeiterführen, and disables it.
    ''' </summary>
    Private Sub rbnweiterf_LS_CheckedChanged(sender As Object, e As EventArgs) Handles rbnweiterf_LS.CheckedChanged
        If rbnweiterf_LS.Checked = True Then
            selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS
            grpLSOptionen.Enabled = True
            grpRGOptionen.Enabled = False
            grpPruefoptionen.Enabled = False
        Else
            chkLSzuRG.Checked = False
        End If
        chkLSzuRG.Enabled = rbnweiterf_LS.Checked
    End Sub

    Private Sub rbnweiterf_RG_CheckedChanged(sender As Object, e As EventArgs) Handles rbnweiterf_RG.CheckedChanged
        If rbnweiterf_RG.Checked = True Then
            selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG
            grpLSOptionen.Enabled = False
            grpRGOptionen.Enabled = True
            grpPruefoptionen.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' WE disables all three option groups, since none of them applies to this mode.
    ''' </summary>
    Private Sub rbnweiterf_WE_CheckedChanged(sender As Object, e As EventArgs) Handles rbnweiterf_WE.CheckedChanged
        If rbnweiterf_WE.Checked = True Then
            selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.WE
            grpLSOptionen.Enabled = False
            grpRGOptionen.Enabled = False
            grpPruefoptionen.Enabled = False
        End If
    End Sub

    Private Sub rbnpruefen_LS_CheckedChanged(sender As Object, e As EventArgs) Handles rbnpruefen_LS.CheckedChanged
        If rbnpruefen_LS.Checked = True Then
            selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen
            grpLSOptionen.Enabled = True
            grpRGOptionen.Enabled = False
            grpPruefoptionen.Enabled = True
        Else
        End If
    End Sub

    Private Sub rbnpruefen_RG_CheckedChanged(sender As Object, e As EventArgs) Handles rbnpruefen_RG.CheckedChanged
        If rbnpruefen_RG.Checked = True Then
            selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen
            grpLSOptionen.Enabled = False
            grpRGOptionen.Enabled = True
            grpPruefoptionen.Enabled = True
        Else
        End If
    End Sub

    Private Sub chkAuftrag_drucken_CheckedChanged(sender As Object, e As EventArgs) Handles chkAuftragLS_drucken.CheckedChanged
        selectedProfile.Auftrag_drucken = chkAuftragLS_drucken.Checked
    End Sub

    Private Sub chkVDA_drucken_CheckedChanged(sender As Object, e As EventArgs) Handles chkVDA_drucken.CheckedChanged
        selectedProfile.VDA_drucken = chkVDA_drucken.Checked
    End Sub

    ''' <summary>
    ''' A selected index of 1 or more enables the customer-address key combo. Index 0 or no
    ''' selection (-1) disables it, but the index is still stored in the profile.
    ''' </summary>
    Private Sub Lieferadressenkennung_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLieferadressenkennung.SelectedIndexChanged
        selectedProfile.Lieferadressenkennung = cmbLieferadressenkennung.SelectedIndex
        If selectedProfile.Lieferadressenkennung > 0 Then
            cmbKennung_in_Kundenadressen.Enabled = True
        Else
            cmbKennung_in_Kundenadressen.Enabled = False
        End If
    End Sub

    Private Sub Kennung_in_Kundenadressen_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmbKennung_in_Kundenadressen.SelectedIndexChanged
        selectedProfile.Kennung_in_Kundenadressen = cmbKennung_in_Kundenadressen.SelectedIndex
    End Sub

    Private Sub btnAuftragsexportDir_Click_1(sender As Object, e As EventArgs) Handles btnAuftragsexportLSDir.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtAuftragExPDFLSDir.Text = FolderBrowserDialog.SelectedPath
            selectedProfile.AuftragsExPDFDir = FolderBrowserDialog.SelectedPath
        End If

    End Sub

    Private Sub cmbPrueftextauftragsfreifeld_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPrueftextauftragsfreifeld.SelectedIndexChanged
        selectedProfile.Pruefstand_AAFreifeld = cmbPrueftextauftragsfreifeld.SelectedIndex
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles chkLSDatumausAB.CheckedChanged
        selectedProfile.LSDatum_aus_AB = chkLSDatumausAB.Checked
    End Sub

    Private Sub chkABschließen_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkABschließen.CheckedChanged
        selectedProfile.AB_immer_abschließen = chkABschließen.Checked
    End Sub

    Private Sub chkPosnichtzusammenfassen_CheckedChanged(sender As Object, e As EventArgs) Handles chkPosnichtzusammenfassen.CheckedChanged
        selectedProfile.Pos_nicht_zusammenfassen = chkPosnichtzusammenfassen.Checked
    End Sub

    ''' <summary>
    ''' The checkbox sets the UPS export flag and gates the whole UPS group box, including the
    ''' service-level and package-count controls.
    ''' </summary>
    Private Sub UPSWorldshipXMLCreate_CheckedChanged(sender As Object, e As EventArgs) Handles UPSWorldshipXMLCreate.CheckedChanged
        selectedProfile.UPSWorldshipXMLCreate = UPSWorldshipXMLCreate.Checked
        grpUPS.Enabled = UPSWorldshipXMLCreate.Checked
    End Sub


    Private Sub chkDirektimportAmerikaTastatur_CheckedChanged(sender As Object, e As EventArgs) Handles chkDirektimportAmerikaTastatur.CheckedChanged

        selectedProfile.Keyboardlayoutdt = chkDirektimportAmerikaTastatur.Checked
    End Sub

    ''' <summary>
    ''' Only the combo's Enabled state depends on this flag. OK_Button_Click saves UPSPaketAnzahlAFF
    ''' from the combo either way.
    ''' </summary>
    Private Sub chkUPSPaketAnzahlChk_CheckedChanged(sender As Object, e As EventArgs) Handles chkUPSPaketAnzahlChk.CheckedChanged
        selectedProfile.UPSPaketAnzahlChk = chkUPSPaketAnzahlChk.Checked
        cmbUPSPaketAnzahlAFF.Enabled = chkUPSPaketAnzahlChk.Checked
    End Sub

    Private Sub chkAnzahlAusdruckAFF_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnzahlAusdruckAFF.CheckedChanged
        selectedProfile.PrinterAnzahlAusdruckAFFChk = chkAnzahlAusdruckAFF.Checked
        cmbAnzahlAusdruckAFF.Enabled = chkAnzahlAusdruckAFF.Checked
    End Sub


    Private Sub btnAuftragsexportRGDir_Click(sender As Object, e As EventArgs) Handles btnAuftragsexportRGDir.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtAuftragExPDFRGDir.Text = FolderBrowserDialog.SelectedPath
            selectedProfile.AuftragsExPDFDirRG = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub chkAuftragRG_drucken_CheckedChanged(sender As Object, e As EventArgs) Handles chkAuftragRG_drucken.CheckedChanged
        selectedProfile.Auftrag_druckenRG = chkAuftragRG_drucken.Checked
    End Sub

    ''' <summary>
    ''' This handler and txtUPSServiceLevel_TextChanged form a pair. Selecting a level shows its
    ''' lwkey in the text box, and typing writes back into the selected row, so each level keeps its
    ''' own key while the user switches between them. Setting the text here fires TextChanged, which
    ''' writes the same value back.
    ''' </summary>
    Private Sub cmbUPSServiceLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUPSServiceLevel.SelectedIndexChanged
        txtUPSServiceLevel.Text = cmbUPSServiceLevel.SelectedItem("lwkey")
    End Sub

    ''' <summary>
    ''' Writes into the DataRowView currently selected in the combo. The key edits are saved only
    ''' when OK_Button_Click joins all rows into UPSServicelevelzuweisungen.
    ''' </summary>
    Private Sub txtUPSServiceLevel_TextChanged(sender As Object, e As EventArgs) Handles txtUPSServiceLevel.TextChanged
        cmbUPSServiceLevel.SelectedItem("lwkey") = txtUPSServiceLevel.Text
    End Sub

    ''' <summary>
    ''' LS_Einbuchen additionally disables GroupBox9 and GroupBox5. Checking any other radio in the
    ''' same group unchecks this one, and the else branch then enables both boxes again.
    ''' </summary>
    Private Sub rbnzurück_LS_CheckedChanged(sender As Object, e As EventArgs) Handles rbnzurück_LS.CheckedChanged
        If rbnzurück_LS.Checked = True Then
            selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen
            grpLSOptionen.Enabled = True
            grpRGOptionen.Enabled = False
            grpPruefoptionen.Enabled = False
            GroupBox9.Enabled = False
            GroupBox5.Enabled = False
        Else
            GroupBox5.Enabled = True
            GroupBox9.Enabled = True
        End If
    End Sub


    Private Sub chkmitZusatzangaben_CheckedChanged(sender As Object, e As EventArgs) Handles chkmitZusatzangaben.CheckedChanged
        selectedProfile.mitZusatzangaben = chkmitZusatzangaben.Checked
    End Sub

    ''' <summary>
    ''' The batch-preset checkbox is enabled only when batches are on and the order-type index is
    ''' above 3. Index 4 enables it, index 3 does not. This condition is evaluated only here, not
    ''' when cmbAuftragstyp changes. Unchecking clears the preset and storage-location checkboxes,
    ''' and their handlers reset the matching profile flags.
    ''' </summary>
    Private Sub chkmitCharge_CheckedChanged(sender As Object, e As EventArgs) Handles chkmitCharge.CheckedChanged
        selectedProfile.mitCharge = chkmitCharge.Checked
        chkmitCharge_im_Lagerort.Enabled = chkmitCharge.Checked
        chkmitChargenvoreinstellung.Enabled = chkmitCharge.Checked And cmbAuftragstyp.SelectedIndex > 3
        If chkmitCharge.Checked = False Then
            chkmitChargenvoreinstellung.Checked = False
            chkmitCharge_im_Lagerort.Checked = False
        End If
    End Sub

    Private Sub chkImportinTab_CheckedChanged(sender As Object, e As EventArgs) Handles chkImportinTab.CheckedChanged
        selectedProfile.ImportInTabelle = chkImportinTab.Checked
    End Sub

    ''' <summary>
    ''' Stores the chosen folder only on confirmation, in both Files2Orderpath and the text box that
    ''' chkPDF2BestellNr enables.
    ''' </summary>
    Private Sub btnFiles2Order_Click(sender As Object, e As EventArgs) Handles btnFiles2Order.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            selectedProfile.Files2Orderpath = FolderBrowserDialog.SelectedPath
            txtFiles2Order.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkPDF2BestellNr.CheckedChanged
        selectedProfile.PDF2BestellNr = chkPDF2BestellNr.Checked
        txtFiles2Order.Enabled = chkPDF2BestellNr.Checked
        btnFiles2Order.Enabled = chkPDF2BestellNr.Checked
    End Sub

    ''' <summary>
    ''' Enables the DHL folder controls together with the export flag. The folder itself is stored
    ''' by btnDHLAblageVz_Click.
    ''' </summary>
    Private Sub chkDHLExport_CheckedChanged(sender As Object, e As EventArgs) Handles chkDHLExport.CheckedChanged
        selectedProfile.DHLEasyLogExport = chkDHLExport.Checked
        txtDHLAblageVz.Enabled = chkDHLExport.Checked
        btnDHLAblageVz.Enabled = chkDHLExport.Checked

    End Sub

    Private Sub btnDHLAblageVz_Click(sender As Object, e As EventArgs) Handles btnDHLAblageVz.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            selectedProfile.DHLEasyLogExportVz = FolderBrowserDialog.SelectedPath
            txtDHLAblageVz.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub btnEasylogAblageTrack_Click(sender As Object, e As EventArgs) Handles btnEasylogAblageTrack.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            selectedProfile.DHLEasylogAblageTrack = FolderBrowserDialog.SelectedPath
            txtEasylogAblageTrack.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' The tracking-folder checkbox gates only its own text box and browse button.
    ''' DHLEasylogAblageTrack is set by btnEasylogAblageTrack_Click.
    ''' </summary>
    Private Sub chkEasylogAblageTrack_CheckedChanged(sender As Object, e As EventArgs) Handles chkEasylogAblageTrack.CheckedChanged
        selectedProfile.DHLEasylogAblageTrackChk = chkEasylogAblageTrack.Checked
        txtEasylogAblageTrack.Enabled = chkEasylogAblageTrack.Checked
        btnEasylogAblageTrack.Enabled = chkEasylogAblageTrack.Checked
    End Sub

    ''' <summary>
    ''' Only the combo's Enabled state depends on this flag. OK_Button_Click saves DHLPaketAnzahlAFF
    ''' from the combo either way.
    ''' </summary>
    Private Sub chkPaketanzahl_CheckedChanged(sender As Object, e As EventArgs) Handles chkDHLPaketAnzahl.CheckedChanged
        cmbDHLAFFPaketanzahl.Enabled = chkDHLPaketAnzahl.Checked
        selectedProfile.DHLPaketAnzahlChk = chkDHLPaketAnzahl.Checked
    End Sub

    Private Sub chkEditPaketanzahl_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditPaketanzahl.CheckedChanged
        selectedProfile.EditPaketAnzahlChk = chkEditPaketanzahl.Checked
    End Sub

    Private Sub chkMengeÜbernehmen_CheckedChanged(sender As Object, e As EventArgs) Handles chkMengeÜbernehmen.CheckedChanged
        selectedProfile.DirektimportAuftragstabelleMengeÜbernehmen = chkMengeÜbernehmen.Checked
    End Sub

    Private Sub cmbFiletype_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFiletype.SelectedIndexChanged
        selectedProfile.Filetype = cmbFiletype.SelectedIndex
    End Sub

    Private Sub chkLSzuRG_CheckedChanged(sender As Object, e As EventArgs) Handles chkLSzuRG.CheckedChanged
        selectedProfile.LSzuRGzusätzlichWeiterführen = chkLSzuRG.Checked
    End Sub

    Private Sub chkBestätigungsdialg_CheckedChanged(sender As Object, e As EventArgs) Handles chkBestätigungsdialg.CheckedChanged
        selectedProfile.Weiterführen_bestätigen = chkBestätigungsdialg.Checked
    End Sub

    Private Sub chkErweiterteAuftragssuche_CheckedChanged(sender As Object, e As EventArgs) Handles chkErweiterteAuftragssuche.CheckedChanged
        selectedProfile.ErweiterteAuftragssuche = chkErweiterteAuftragssuche.Checked
    End Sub

    Private Sub chkmit_Nichtlagerartikel_CheckedChanged(sender As Object, e As EventArgs) Handles chkmit_Nichtlagerartikel.CheckedChanged
        selectedProfile.mit_Nichtlagerartikel = chkmit_Nichtlagerartikel.Checked
    End Sub

    ''' <summary>
    ''' Keeps Adobereaderpath in step with typing as well as with the browse button, which sets this
    ''' text box.
    ''' </summary>
    Private Sub txtAcrobatDir_TextChanged(sender As Object, e As EventArgs) Handles txtAcrobatDir.TextChanged
        selectedProfile.Adobereaderpath = txtAcrobatDir.Text
    End Sub

    ''' <summary>
    ''' Enables the package-count-in-notes option but does not uncheck it when Pack2Versand is
    ''' turned off. Pack_Pakanzahl_in_NB therefore keeps its last value.
    ''' </summary>
    Private Sub chkPack2Versand_CheckedChanged_2(sender As Object, e As EventArgs) Handles chkPack2Versand.CheckedChanged
        selectedProfile.Pack2Versand = chkPack2Versand.Checked
        chkPack_Pakanzahl_in_NB.Enabled = chkPack2Versand.Checked

    End Sub

    Private Sub chkWeiterführen_alte_Bemerkungen_beibehalten_CheckedChanged(sender As Object, e As EventArgs) Handles chkWeiterführen_alte_Bemerkungen_beibehalten.CheckedChanged
        selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten = chkWeiterführen_alte_Bemerkungen_beibehalten.Checked
    End Sub

    Private Sub chkPack2Etikett_CheckedChanged(sender As Object, e As EventArgs) Handles chkPack2Etikett.CheckedChanged
        selectedProfile.Pack2Etikett = chkPack2Etikett.Checked
    End Sub

    ''' <summary>
    ''' The format combo is usable only while the batch preset is on. Its index is stored separately
    ''' by cmbmitChargenvoreinstellungFormat_SelectedIndexChanged.
    ''' </summary>
    Private Sub chkmitChargenvoreinstellung_CheckedChanged(sender As Object, e As EventArgs) Handles chkmitChargenvoreinstellung.CheckedChanged
        cmbmitChargenvoreinstellungFormat.Enabled = chkmitChargenvoreinstellung.Checked
        selectedProfile.mitChargenvoreinstellung = chkmitChargenvoreinstellung.Checked
    End Sub

    Private Sub cmbmitChargenvoreinstellungFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbmitChargenvoreinstellungFormat.SelectedIndexChanged
        selectedProfile.mitChargenvoreinstellungFormat = cmbmitChargenvoreinstellungFormat.SelectedIndex
    End Sub

    Private Sub cmbDatensammlerimportTyp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDatensammlerimportTyp.SelectedIndexChanged
        selectedProfile.DatensammlerimportTyp = cmbDatensammlerimportTyp.SelectedIndex
    End Sub

    ''' <summary>
    ''' Gates the two radio buttons that choose where the batch is kept. Their own handlers store
    ''' the choice.
    ''' </summary>
    Private Sub chkmitCharge_im_Lagerort_CheckedChanged(sender As Object, e As EventArgs) Handles chkmitCharge_im_Lagerort.CheckedChanged
        selectedProfile.mitCharge_im_Lagerort = chkmitCharge_im_Lagerort.Checked
        rbmitCharge_im_eBay.Enabled = chkmitCharge_im_Lagerort.Checked
        rbmitCharge_im_Lagerort.Enabled = chkmitCharge_im_Lagerort.Checked
    End Sub

    ''' <summary>
    ''' This radio and rbmitCharge_im_eBay each store a separate boolean. Switching between them
    ''' raises CheckedChanged on both, so one flag becomes true and the other false.
    ''' </summary>
    Private Sub rbmitCharge_im_Lagerort_CheckedChanged(sender As Object, e As EventArgs) Handles rbmitCharge_im_Lagerort.CheckedChanged
        selectedProfile.mitCharge_in_Lagerort = rbmitCharge_im_Lagerort.Checked
    End Sub

    Private Sub rbmitCharge_im_eBay_CheckedChanged(sender As Object, e As EventArgs) Handles rbmitCharge_im_eBay.CheckedChanged
        selectedProfile.mitCharge_in_eBay = rbmitCharge_im_eBay.Checked
    End Sub

    Private Sub chkPack_Pakanzahl_in_NB_CheckedChanged(sender As Object, e As EventArgs) Handles chkPack_Pakanzahl_in_NB.CheckedChanged
        selectedProfile.Pack_Pakanzahl_in_NB = chkPack_Pakanzahl_in_NB.Checked
    End Sub
End Class
