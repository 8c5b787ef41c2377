' Fills the shipping settings form from the shared selectedProfile when the form loads. Stored
' flags, paths, credentials and list indices go straight into checkboxes, text boxes and combo
' indices. Each carrier gets a combo of its shipping methods and a list of delivery types read
' from FK_Lieferart, and the carrier combo's change handler is then run by hand. Printer combos
' list the installed printers and preselect the saved one. The DHL and DPD options and the mail
' attachment checks are read last, because they depend on the DHL delivery type list having been
' bound first.
Imports System.Drawing.Printing

Partial Public Class frmSelectVersand
    Inherits System.Windows.Forms.Form

    Sub frmSelectVersand_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim accessmandant As Boolean = lic.License.Code.Contains("V") 'V
        Dim accessRecPay As Boolean = lic.License.Code.Contains("E") 'E
        Dim accessComPort As Boolean = lic.License.Code.Contains("C") 'C
        Dim accessPaper As Boolean = lic.License.Code.Contains("P") 'P
        Dim accessAmazon As Boolean = lic.License.Code.Contains("S") 'S
        Dim accessEbay As Boolean = lic.License.Code.Contains("U") 'U
        Dim accessWooCommerce As Boolean = lic.License.Code.Contains("W") 'W

        ' A Specialcode containing "AAAA" shows the extra per-package radio button and keeps the
        ' extra per-order one hidden. In every branch rb_Gewicht_proAuftrag gets the negation of
        ' v_Gewicht_proPaket. Only the target of the per-package value changes:
        ' rb_Gewicht_proPaketAAAA when v_Gewicht_PaketAAAA is set, otherwise rb_Gewicht_proPaket.
        If selectedProfile.Specialcode.Contains("AAAA") Then
            Label48AAAA.Visible = True
            rb_Gewicht_proAuftragAAAA.Visible = False
            rb_Gewicht_proPaketAAAA.Visible = True
            If selectedProfile.v_Gewicht_PaketAAAA = True Then
                rb_Gewicht_proAuftrag.Checked = Not selectedProfile.v_Gewicht_proPaket
                rb_Gewicht_proPaketAAAA.Checked = selectedProfile.v_Gewicht_proPaket
            Else
                rb_Gewicht_proAuftrag.Checked = Not selectedProfile.v_Gewicht_proPaket
                rb_Gewicht_proPaket.Checked = selectedProfile.v_Gewicht_proPaket
            End If
        Else
            Label48AAAA.Visible = False
            rb_Gewicht_proAuftragAAAA.Visible = False
            rb_Gewicht_proPaketAAAA.Visible = False
            rb_Gewicht_proPaket.Checked = selectedProfile.v_Gewicht_proPaket
            rb_Gewicht_proAuftrag.Checked = Not selectedProfile.v_Gewicht_proPaket
        End If

        ' Only the visibility depends on the Zugferd flag.
        If selectedProfile.Zugferd = True Then
            cmbZugferdoption.Visible = True
            lbleRG.Visible = True
        Else
            cmbZugferdoption.Visible = False
            lbleRG.Visible = False
        End If
        ' The stored export version is always applied to the combo, so the value survives even
        ' while the combo is hidden.
        cmbZugferdoption.SelectedIndex = selectedProfile.ZugferdExportversion

        chk_v_mitPräfiximFF.Checked = selectedProfile.v_TrackingNrmitPräfiximFF
        txtPaketmarkeFolder.Text = selectedProfile.v_Paketmarkenverzeichnis
        chkTrackingNrFF.Checked = selectedProfile.v_TrackingnummerFreifeldChk
        ' The stored free-field value is used directly as a zero-based combo index, unlike the
        ' assignment fields further down, which are shifted by one.
        cmbTrackingNrFF.SelectedIndex = selectedProfile.v_TrackingnummerFreifeld

        chkersteLieferadresse.Checked = selectedProfile.v_ersteLieferadresse
        chkSatisWorkingday.Checked = selectedProfile.v_DeliverydateInclSaturday
        ' The delivery date offset is stored as the combo index itself. Index 0 selects the first
        ' offset entry of the combo.
        cmbLieferdatum.SelectedIndex = selectedProfile.v_DeliverydateOffset

        chk_Versandabschluss_aktiv.Checked = selectedProfile.v_Versandabschluss
        chkAbsenderIstKunde.Checked = selectedProfile.v_AbsenderIstKunde
        cmbAbsenderIstKunde.SelectedIndex = selectedProfile.v_AbsenderIstKundeIdx

        chkVersandRGfestschreiben.Checked = selectedProfile.v_chkVersandRGfestschreiben
        chkVersandcreateRGonly.Checked = selectedProfile.v_VersandcreateRGonly
        chk_v_PrintRG.Checked = selectedProfile.v_chkVersandWeiterfRGPrint
        chk_v_PutRG.Checked = selectedProfile.v_chkVersandWeiterfRGPut
        txtAuftragExPDFRGDir.Text = selectedProfile.AuftragsExPDFDirRG
        chkVersandWeiterfRG.Checked = selectedProfile.v_chkVersandWeiterfRG
        chkVersandcreateRG.Checked = selectedProfile.v_chkVersandcreateRG

        chk_v_NoNotiz.Checked = selectedProfile.v_NoNotiz

        txtGLSPass.Text = selectedProfile.v_GLS_Pass
        txtGLSUser.Text = selectedProfile.v_GLS_User
        txtGLSShipperID.Text = selectedProfile.v_GLS_ShipperID
        chkShipItApi.Checked = selectedProfile.v_GLS_ShipItApi
        txtDPDPass.Text = selectedProfile.v_DPD_Pass
        txtDPDUser.Text = selectedProfile.v_DPD_User
        chkVersandDPDSingleTransfer.Checked = selectedProfile.v_DPDSingleTransfer
        chkVersandDPDMitTelefonnummer.Checked = selectedProfile.v_DPDMitTelefonnummer
        txtUPSPass.Text = selectedProfile.v_UPS_Pass
        txtUPSUSer.Text = selectedProfile.v_UPS_User
        txtUPSShippernumber.Text = selectedProfile.v_UPS_ShipperNumber
        txtAccesslicNumber.Text = selectedProfile.v_UPS_AccesslicNumber
        chkTelNrTransfer.Checked = selectedProfile.v_TelNrTransfer

        chkMailOrPrint.Checked = selectedProfile.mail_MailOrPrintCheck
        TxtVersandHtm.Text = selectedProfile.mail_Mailhtm
        ChkVersandHtm.Checked = selectedProfile.mail_MailhtmCheck

        chkMail.Checked = selectedProfile.mail_RG_send
        chkMail2.Checked = selectedProfile.mail2_RG_send
        chkMailLS.Checked = selectedProfile.mail_LS_send
        chkMail2LS.Checked = selectedProfile.mail2_LS_send
        chkInfoLS.Checked = selectedProfile.Info_LS_send

        txtsmtpPass.Text = selectedProfile.mail_smtppass
        txtsmtpPort.Text = selectedProfile.mail_smtpport
        txtsmtpServer.Text = selectedProfile.mail_smtpserver
        txtsmtpUser.Text = selectedProfile.mail_smtpuser
        chkSSL.Checked = selectedProfile.mail_chkSSL
        chkMailPDFOpen.Checked = selectedProfile.maillPDFOpenChk
        chkVersand2teRGEmail.Checked = selectedProfile.v_chkVersand2teRGEmail
        chkVersandRGEmail.Checked = selectedProfile.v_chkVersandRGEmail
        chkVersandNoEmail.Checked = selectedProfile.v_chkVersandNoEmail

        chk_v_Festgewicht.Checked = selectedProfile.v_FestgewichtChk
        txt_v_Festgewicht.Text = selectedProfile.v_Festgewicht
        ChkDirektAuftragsNr.Checked = selectedProfile.v_SelectionAuftragsVisible

        ' Each carrier combo is bound to the list that Versandart.GetVersandarten returns for that
        ' carrier. Each combo shows the "Anzeige" member of its items.
        cmbDHLVersandarten.DataSource = Versandart.GetVersandarten(Versandart.VersandFirma.DHL)
        cmbDHLVersandarten.DisplayMember = "Anzeige"

        cmbDPDPrintVersandarten.DataSource = Versandart.GetVersandarten(Versandart.VersandFirma.DPDPrint)
        cmbDPDPrintVersandarten.DisplayMember = "Anzeige"

        cmbGLSVersandarten.DataSource = Versandart.GetVersandarten(Versandart.VersandFirma.GLS)
        cmbGLSVersandarten.DisplayMember = "Anzeige"

        cmbDPDVersandarten.DataSource = Versandart.GetVersandarten(Versandart.VersandFirma.DPD)
        cmbDPDVersandarten.DisplayMember = "Anzeige"

        cmbUPSVersandarten.DataSource = Versandart.GetVersandarten(Versandart.VersandFirma.UPS)
        cmbUPSVersandarten.DisplayMember = "Anzeige"

        cmbEXPVersandarten.DataSource = Versandart.GetVersandarten(Versandart.VersandFirma.EXP)
        cmbEXPVersandarten.DisplayMember = "Anzeige"

        txtDPDDelisprintImportdir.Text = selectedProfile.v_DPDDelisprintImportpath
        txtDPDDelisprintExportdir.Text = selectedProfile.v_DPDDelisprintExportpath

        ' Only the EXP paths are passed through RegexUtilities.PathToTextBox before display. The
        ' DPD Delisprint paths above are shown exactly as stored.
        txtEXPImportdir.Text = RegexUtilities.PathToTextBox(selectedProfile.v_EXPImportpath)
        txtEXPExportdir.Text = RegexUtilities.PathToTextBox(selectedProfile.v_EXPExportpath)


        ' Assigning a DataSource raises SelectedIndexChanged. The list handler is detached while
        ' the FK_Lieferart rows are bound and reattached afterwards, so it does not fire during
        ' binding. The same pattern repeats below for GLS, DPD Delisprint, DPD, UPS, EXP and the
        ' list without a carrier.
        RemoveHandler clbVersandartDHL.SelectedIndexChanged, AddressOf clbVersandartDHL_SelectedIndexChanged

        clbVersandartDHL.DataSource = lc.GetTable("SELECT LieferartNr, Text FROM FK_Lieferart ORDER BY Text")
        clbVersandartDHL.DisplayMember = "Text"

        AddHandler clbVersandartDHL.SelectedIndexChanged, AddressOf clbVersandartDHL_SelectedIndexChanged

        ' The carrier combo's handler is called directly with Nothing for both sender and event
        ' args, so it must not rely on either argument. It runs only after the delivery type list
        ' is bound and its own handler is attached again.
        cmbDHLVersandarten_SelectedIndexChanged(Nothing, Nothing)

        RemoveHandler clbVersandartDPDDelisprint.SelectedIndexChanged, AddressOf clbVersandartDPDDelisprint_SelectedIndexChanged

        clbVersandartDPDDelisprint.DataSource = lc.GetTable("SELECT LieferartNr, Text FROM FK_Lieferart ORDER BY Text")
        clbVersandartDPDDelisprint.DisplayMember = "Text"

        AddHandler clbVersandartDPDDelisprint.SelectedIndexChanged, AddressOf clbVersandartDPDDelisprint_SelectedIndexChanged

        cmbDPDPrintVersandarten_SelectedIndexChanged(Nothing, Nothing)

        RemoveHandler clbVersandartGLS.SelectedIndexChanged, AddressOf clbVersandartGLS_SelectedIndexChanged

        clbVersandartGLS.DataSource = lc.GetTable("SELECT LieferartNr, Text FROM FK_Lieferart ORDER BY Text")
        clbVersandartGLS.DisplayMember = "Text"

        AddHandler clbVersandartGLS.SelectedIndexChanged, AddressOf clbVersandartGLS_SelectedIndexChanged

        cmbGLSVersandarten_SelectedIndexChanged(Nothing, Nothing)

        RemoveHandler clbVersandartDPD.SelectedIndexChanged, AddressOf clbVersandartDPD_SelectedIndexChanged

        clbVersandartDPD.DataSource = lc.GetTable("SELECT LieferartNr, Text FROM FK_Lieferart ORDER BY Text")
        clbVersandartDPD.DisplayMember = "Text"

        AddHandler clbVersandartDPD.SelectedIndexChanged, AddressOf clbVersandartDPD_SelectedIndexChanged

        cmbDPDVersandarten_SelectedIndexChanged(Nothing, Nothing)

        RemoveHandler clbVersandartUPS.SelectedIndexChanged, AddressOf clbVersandartUPS_SelectedIndexChanged

        clbVersandartUPS.DataSource = lc.GetTable("SELECT LieferartNr, Text FROM FK_Lieferart ORDER BY Text")
        clbVersandartUPS.DisplayMember = "Text"

        AddHandler clbVersandartUPS.SelectedIndexChanged, AddressOf clbVersandartUPS_SelectedIndexChanged

        cmbUPSVersandarten_SelectedIndexChanged(Nothing, Nothing)

        RemoveHandler clbVersandartEXP.SelectedIndexChanged, AddressOf clbVersandartEXP_SelectedIndexChanged

        clbVersandartEXP.DataSource = lc.GetTable("SELECT LieferartNr, Text FROM FK_Lieferart ORDER BY Text")
        clbVersandartEXP.DisplayMember = "Text"

        AddHandler clbVersandartEXP.SelectedIndexChanged, AddressOf clbVersandartEXP_SelectedIndexChanged

        cmbEXPVersandarten_SelectedIndexChanged(Nothing, Nothing)


        RemoveHandler clbVersandartOhne.SelectedIndexChanged, AddressOf clbVersandartOhne_SelectedIndexChanged

        clbVersandartOhne.DataSource = lc.GetTable("SELECT LieferartNr, Text FROM FK_Lieferart ORDER BY Text")
        clbVersandartOhne.DisplayMember = "Text"

        AddHandler clbVersandartOhne.SelectedIndexChanged, AddressOf clbVersandartOhne_SelectedIndexChanged

        cmbOhneVersandarten_SelectedIndexChanged(Nothing, Nothing)

        ' The printer combo is rebuilt from the installed printer names. The saved name is
        ' selected only on an exact string match, for example installed printers "A" and "B" with
        ' a saved "B" select index 1. If no name matches, the combo is left without a selection
        ' after Clear.
        cmbDHLPrinter.Items.Clear()
        For count = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmbDHLPrinter.Items.Add(PrinterSettings.InstalledPrinters(count))
            If PrinterSettings.InstalledPrinters(count) = selectedProfile.v_DHL_Labelprinter Then
                cmbDHLPrinter.SelectedIndex = count
            End If
        Next
        chkPrintlabelDHL.Checked = selectedProfile.v_DHL_PrintLabel

        cmbGLSPrinter.Items.Clear()
        For count = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmbGLSPrinter.Items.Add(PrinterSettings.InstalledPrinters(count))
            If PrinterSettings.InstalledPrinters(count) = selectedProfile.v_GLS_Labelprinter Then
                cmbGLSPrinter.SelectedIndex = count
            End If
        Next
        chkPrintlabelGLS.Checked = selectedProfile.v_GLS_PrintLabel

        cmbDPDPrinter.Items.Clear()
        For count = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmbDPDPrinter.Items.Add(PrinterSettings.InstalledPrinters(count))
            If PrinterSettings.InstalledPrinters(count) = selectedProfile.v_DPD_Labelprinter Then
                cmbDPDPrinter.SelectedIndex = count
            End If
        Next
        chkPrintlabelDPD.Checked = selectedProfile.v_DPD_PrintLabel

        cmbUPSPrinter.Items.Clear()
        For count = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmbUPSPrinter.Items.Add(PrinterSettings.InstalledPrinters(count))
            If PrinterSettings.InstalledPrinters(count) = selectedProfile.v_UPS_Labelprinter Then
                cmbUPSPrinter.SelectedIndex = count
            End If
        Next
        chkPrintlabelUPS.Checked = selectedProfile.v_UPS_PrintLabel

        cmbEXPPrinter.Items.Clear()
        For count = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmbEXPPrinter.Items.Add(PrinterSettings.InstalledPrinters(count))
            If PrinterSettings.InstalledPrinters(count) = selectedProfile.v_EXP_Labelprinter Then
                cmbEXPPrinter.SelectedIndex = count
            End If
        Next
        ' The empty entry is appended after the loop, so it sits at index InstalledPrinters.Count.
        ' The loop never preselects it.
        cmbEXPPrinter.Items.Add("")
        chkPrintlabelEXP.Checked = selectedProfile.v_EXP_PrintLabel

        ' The shipping-close printer is matched in the same way as the label printers, but no
        ' empty entry is added to this combo.
        cmb_Versandabschluss_printer.Items.Clear()
        For count = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmb_Versandabschluss_printer.Items.Add(PrinterSettings.InstalledPrinters(count))
            If PrinterSettings.InstalledPrinters(count) = selectedProfile.v_Versandabschluss_Printer Then
                cmb_Versandabschluss_printer.SelectedIndex = count
            End If
        Next

        chk_Versandabschluss_druck.Checked = selectedProfile.v_Versandabschluss_Print

        cmb_DPD_Service.SelectedIndex = selectedProfile.v_DPD_Service

        cmbDPDReferenzangabe.SelectedIndex = selectedProfile.v_DPD_Referenzangabe
        chk_v_AFF_Zuweisung.Checked = selectedProfile.v_Produktzuweisung_FreifeldChk
        ' The free-field number is stored one-based. A stored 3 selects index 2, and a stored 0
        ' gives -1, which leaves the combo without a selection. Any smaller value is outside the
        ' range a ComboBox accepts and raises an exception.
        cmbAFF_Zuweisung.SelectedIndex = selectedProfile.v_Produktzuweisung_Freifeld - 1
        chkfehlenderLiefernameAnsprechpartner.Checked = selectedProfile.v_fehlenderLiefernameAnsprechpartner


        chk_v_AFF_PaketanzahlZuweisung.Checked = selectedProfile.v_PaketanzahlZuweisung_FreifeldChk
        ' Same one-based shift as the product assignment above: a stored 1 selects the first free
        ' field.
        cmbAFF_PaketanzahlZuweisung.SelectedIndex = selectedProfile.v_PaketanzahlZuweisung_Freifeld - 1

        cmbDPDLabelformat.SelectedIndex = selectedProfile.v_DPD_PrintLabelFormat

        txtUPSAbsenderTelNr.Text = selectedProfile.v_AbsenderTel
        cmbDHLLabelformat.SelectedIndex = selectedProfile.v_DHL_Labelformat
        cmbDHLReferenzangabe.SelectedIndex = selectedProfile.v_Referenzangabe
        chkDHLLeitcode.Checked = selectedProfile.v_DHLLeitcode

        ' The combo is filled with the names of the incoterm enum while its handler is detached,
        ' so no change event fires during binding. No incoterm is selected from the profile here.
        RemoveHandler Cmb_GLS_Incoterm.SelectedIndexChanged, AddressOf Cmb_GLS_Incoterm_SelectedIndexChanged

        Cmb_GLS_Incoterm.DataSource = [Enum].GetNames(GetType(GLSData.incotermvalues))

        AddHandler Cmb_GLS_Incoterm.SelectedIndexChanged, AddressOf Cmb_GLS_Incoterm_SelectedIndexChanged
        chkGLSEinzelPaketeGewicht.Checked = selectedProfile.v_GLS_GLSEinzelPaketeGewicht

        cmbFusstexterstellung.SelectedIndex = selectedProfile.Fusstexterstellung_TxtBst_Bez_in

        ' These lookups use the "Text" field of the delivery type currently selected in the DHL
        ' list. They therefore need that list to be bound and to have a selected row, which is why
        ' they come after the binding block above.
        chkDHLNachnahme.Checked = selectedProfile.GetDHLNachnahme(clbVersandartDHL.SelectedItem("Text"))
        chkDHLNachnahmeAddFee.Checked = selectedProfile.GetDHLNachnahmeaddfee(clbVersandartDHL.SelectedItem("Text"))
        chkDHLSperrgut.Checked = selectedProfile.GetDHLSperrgut(clbVersandartDHL.SelectedItem("Text"))
        chkDHLPremium.Checked = selectedProfile.GetDHLPremium(clbVersandartDHL.SelectedItem("Text"))

        ' The fee is read through the profile's default indexed property, keyed by the same
        ' delivery type text. The result is assigned to the numeric control's Value, which must
        ' lie within that control's Minimum and Maximum.
        NumDHLNachnahmegeb.Value = selectedProfile(clbVersandartDHL.SelectedItem("Text"))

        ' The DPD food flag is looked up with the delivery type text selected in the DHL list, not
        ' the DPD list.
        ChkDPDFood.Checked = selectedProfile.GetDPDFood(clbVersandartDHL.SelectedItem("Text"))

        ' Directory.GetFiles returns full paths, so each list entry is the full path of a PDF in
        ' the application's base directory.
        ClbAnhänge.DataSource = IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.pdf")

        ' Each listed file is checked if it equals any saved attachment entry by plain string
        ' comparison. For example, listed files "...\a.pdf" and "...\b.pdf" with a saved
        ' "...\b.pdf" check index 1 only. A saved path that differs in case or folder checks
        ' nothing, and a saved file that no longer exists is simply ignored. With no saved list at
        ' all, every attachment stays unchecked.
        If selectedProfile.mail_MailFiles IsNot Nothing Then
            For fileIndex As Integer = 0 To ClbAnhänge.Items.Count - 1
                For mailFileIndex As Integer = 0 To selectedProfile.mail_MailFiles.Count - 1
                    If ClbAnhänge.Items.Item(fileIndex) = selectedProfile.mail_MailFiles(mailFileIndex) Then
                        ClbAnhänge.SetItemChecked(fileIndex, True)
                    End If
                Next
            Next
        End If

    End Sub

End Class
