' Event handlers for a carrier and mail settings form that copy each control's state straight into
' main.selectedProfile as the user edits, so the profile always reflects what is on screen. They
' also enable, disable or hide dependent controls. Five mail checkboxes together decide whether
' the SMTP, text and attachment controls can be used. RBTextLS and RbTextRG choose whether the
' shared sender, subject and body boxes read and write the LS or the RG mail fields. DHL and DPD
' option handlers send a small options object, tagged with the selected shipping method, to
' profile setters. The test button sends a mail through sendmail using the stored settings.
Partial Public Class frmSelectVersand
    Inherits System.Windows.Forms.Form

    Private Sub chk_v_AFF_PaketanzahlZuweisung_CheckedChanged(sender As Object, e As EventArgs) Handles chk_v_AFF_PaketanzahlZuweisung.CheckedChanged
        ' The combo box can only be used while the checkbox is ticked; only the checkbox state is
        ' written to the profile here.
        cmbAFF_PaketanzahlZuweisung.Enabled = chk_v_AFF_PaketanzahlZuweisung.Checked
        main.selectedProfile.v_PaketanzahlZuweisung_FreifeldChk = chk_v_AFF_PaketanzahlZuweisung.Checked
    End Sub

    Private Sub chkVersandDPDSingleTransfer_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandDPDSingleTransfer.CheckedChanged
        main.selectedProfile.v_DPDSingleTransfer = chkVersandDPDSingleTransfer.Checked
    End Sub

    Private Sub chkPrintlabelDPD_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintlabelDPD.CheckedChanged
        ' The printer combo is disabled when label printing is off, but the printer already stored
        ' in the profile is left as it is.
        cmbDPDPrinter.Enabled = chkPrintlabelDPD.Checked
        main.selectedProfile.v_DPD_PrintLabel = chkPrintlabelDPD.Checked
    End Sub

    Private Sub cmbDPDPrinter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDPDPrinter.SelectedIndexChanged
        ' The selected item object is stored unchanged; if no item is selected this stores
        ' Nothing.
        main.selectedProfile.v_DPD_Labelprinter = cmbDPDPrinter.SelectedItem
    End Sub
    Private Sub cmb_DPD_Service_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_DPD_Service.SelectedIndexChanged
        ' The index is stored rather than the text, so reordering the combo entries changes the
        ' meaning of saved profiles.
        main.selectedProfile.v_DPD_Service = cmb_DPD_Service.SelectedIndex

        ' Index 0 leaves the API name and token editable; any later entry disables them. With no
        ' selection (index -1) the test fails, so the fields stay enabled, as for index 0.
        If cmb_DPD_Service.SelectedIndex > 0 Then
            txtDPDAPIName.Enabled = False
            txtDPDAPIToken.Enabled = False
        Else
            txtDPDAPIName.Enabled = True
            txtDPDAPIToken.Enabled = True
        End If
    End Sub
    Private Sub chkPrintlabelUPS_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintlabelUPS.CheckedChanged
        cmbUPSPrinter.Enabled = chkPrintlabelUPS.Checked
        main.selectedProfile.v_UPS_PrintLabel = chkPrintlabelUPS.Checked
    End Sub

    Private Sub cmbUPSPrinter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUPSPrinter.SelectedIndexChanged
        main.selectedProfile.v_UPS_Labelprinter = cmbUPSPrinter.SelectedItem
    End Sub

    Private Sub chkInfoLS_CheckedChanged(sender As Object, e As EventArgs) Handles chkInfoLS.CheckedChanged
        ' chkInfoLS is not in chkMail_CheckedChanged's Handles list, so it runs the same rule
        ' itself. Example: only chkInfoLS ticked gives True for the OR, so every SMTP field
        ' becomes usable.
        txtsmtpBetreff.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpPass.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpPort.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpServer.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpUser.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtMailfrom.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        chkSSL.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        ' The plain-text body is usable only when mail is on and the HTML file option is off. The
        ' HTML path box and button follow the opposite rule.
        txtsmtpMailContent.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And (Not ChkVersandHtm.Checked)
        ClbAnhänge.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        BtnVersandHtm.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And ChkVersandHtm.Checked
        btnMailTest.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        TxtVersandHtm.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And ChkVersandHtm.Checked
        ChkVersandHtm.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked

    End Sub

    ''' <summary>
    ''' chkMail2LS is handled in chkMail2_CheckedChanged, chkInfoLS in chkInfoLS_CheckedChanged.
    ''' The enabling rule below is repeated in all three handlers, so a
    ''' change to it must be made in each.
    ''' </summary>
    Private Sub chkMail_CheckedChanged(sender As Object, e As EventArgs) Handles chkMail.CheckedChanged, chkMail2.CheckedChanged, chkMailLS.CheckedChanged
        ' chkMailLS and chkMail2LS exclude each other. Ticking chkMailLS while chkMail2LS is
        ' ticked clears chkMail2LS, which raises chkMail2_CheckedChanged; there chkMail2LS is now
        ' False, so nothing more is cleared. Because this handler also runs for chkMail and
        ' chkMail2, the clearing check repeats on those events too, and does nothing when
        ' chkMail2LS is already False.
        If chkMailLS.Checked = True Then
            chkMail2LS.Checked = False
        End If
        txtsmtpBetreff.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpPass.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpPort.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpServer.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpUser.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtMailfrom.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        chkSSL.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpMailContent.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And (Not ChkVersandHtm.Checked)
        ClbAnhänge.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        BtnVersandHtm.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And ChkVersandHtm.Checked
        btnMailTest.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        TxtVersandHtm.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And ChkVersandHtm.Checked
        ChkVersandHtm.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked

    End Sub

    Private Sub chkMail2_CheckedChanged(sender As Object, e As EventArgs) Handles chkMail2LS.CheckedChanged
        ' This mirrors the clearing in chkMail_CheckedChanged. Setting chkMailLS to False raises
        ' that handler, which recomputes the same enable states.
        If chkMail2LS.Checked = True Then
            chkMailLS.Checked = False
        End If
        txtsmtpBetreff.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpPass.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpPort.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpServer.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpUser.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtMailfrom.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        chkSSL.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        txtsmtpMailContent.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And (Not ChkVersandHtm.Checked)
        ClbAnhänge.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        BtnVersandHtm.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And ChkVersandHtm.Checked
        btnMailTest.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked
        TxtVersandHtm.Enabled = (chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked) And ChkVersandHtm.Checked
        ChkVersandHtm.Enabled = chkMail.Checked Or chkMail2.Checked Or chkMailLS.Checked Or chkMail2LS.Checked Or chkInfoLS.Checked

    End Sub

    Private Sub chk_v_Festgewicht_CheckedChanged(sender As Object, e As EventArgs) Handles chk_v_Festgewicht.CheckedChanged
        ' The fixed-weight text box is editable only while the option is ticked; the entered
        ' weight stays in the control when it is disabled.
        txt_v_Festgewicht.Enabled = chk_v_Festgewicht.Checked
        main.selectedProfile.v_FestgewichtChk = chk_v_Festgewicht.Checked
    End Sub

    Private Sub chkVersandRGfestschreiben_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandRGfestschreiben.CheckedChanged 'Checkbox ob Versand Rechnungen nach Versand intern gespeichert werden
        main.selectedProfile.v_chkVersandRGfestschreiben = chkVersandRGfestschreiben.Checked
    End Sub

    Private Sub chkVersandcreateRG_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandcreateRG.CheckedChanged 'Checkbox ansteuern welche versandart Rechnungen direkt ausdruckt statt lieferschein
        main.selectedProfile.v_chkVersandcreateRG = chkVersandcreateRG.Checked
        ' The two mail checkboxes can be ticked only when either RG option is on. This handler
        ' only changes whether they are enabled, not their Checked state, so an earlier tick is
        ' kept.
        chkMail.Enabled = chkVersandcreateRG.Checked Or chkVersandWeiterfRG.Checked
        chkMail2.Enabled = chkVersandcreateRG.Checked Or chkVersandWeiterfRG.Checked
    End Sub

    Private Sub btnAuftragsexportLSDir_Click(sender As Object, e As EventArgs) Handles btnAuftragsexportRGDir.Click 'Auftragsexport Pfad
        ' Cancelling the folder dialog leaves both the text box and the stored path unchanged.
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtAuftragExPDFRGDir.Text = FolderBrowserDialog.SelectedPath
            main.selectedProfile.AuftragsExPDFDirRG = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub chk_v_PrintRG_CheckedChanged(sender As Object, e As EventArgs) Handles chk_v_PrintRG.CheckedChanged 'Rechnungen sofort drucken
        main.selectedProfile.v_chkVersandWeiterfRGPrint = chk_v_PrintRG.Checked
    End Sub

    Private Sub chk_v_mitPräfiximFF_CheckedChanged(sender As Object, e As EventArgs) Handles chk_v_mitPräfiximFF.CheckedChanged
        main.selectedProfile.v_TrackingNrmitPräfiximFF = chk_v_mitPräfiximFF.Checked
    End Sub

    Private Sub rb_Gewicht_proPaket_CheckedChanged(sender As Object, e As EventArgs) Handles rb_Gewicht_proPaket.CheckedChanged 'Gewichtsabfrage throug label calculation
        ' The stored flag follows this radio. When it is chosen, both AAAA flags in the profile
        ' are cleared and the GLS single-parcel checkbox is hidden.
        main.selectedProfile.v_Gewicht_proPaket = rb_Gewicht_proPaket.Checked
        If rb_Gewicht_proPaket.Checked = True Then
            main.selectedProfile.v_Gewicht_PaketAAAA = False 'andere Option ausschalten
            main.selectedProfile.v_GLS_GLSEinzelPaketeGewicht = False
            chkGLSEinzelPaketeGewicht.Visible = False
        End If
    End Sub

    Private Sub rb_Gewicht_proAuftrag_CheckedChanged(sender As Object, e As EventArgs) Handles rb_Gewicht_proAuftrag.CheckedChanged 'Gewichtsabfrage throug label calculation
        ' v_Gewicht_proPaket is read from rb_Gewicht_proPaket, not from this radio. Choosing this
        ' radio also clears the AAAA and GLS flags, like its sibling.
        main.selectedProfile.v_Gewicht_proPaket = rb_Gewicht_proPaket.Checked
        If rb_Gewicht_proAuftrag.Checked = True Then
            main.selectedProfile.v_Gewicht_PaketAAAA = False 'andere Option ausschalten
            main.selectedProfile.v_GLS_GLSEinzelPaketeGewicht = False
            chkGLSEinzelPaketeGewicht.Visible = False
        End If
    End Sub

    Private Sub rb_Gewicht_proPaketAAAA_CheckedChanged(sender As Object, e As EventArgs) Handles rb_Gewicht_proPaketAAAA.CheckedChanged 'Gewichtsabfrage throug label
        main.selectedProfile.v_Gewicht_proPaket = rb_Gewicht_proPaketAAAA.Checked
        ' The GLS single-parcel weight checkbox is visible only while this radio is selected.
        chkGLSEinzelPaketeGewicht.Visible = rb_Gewicht_proPaketAAAA.Checked 'GLS Einzelgewicht ab Paketanzahl > 1
        If rb_Gewicht_proPaketAAAA.Checked = True Then
            main.selectedProfile.v_Gewicht_PaketAAAA = True 'andere Option ein
        Else
            ' Leaving this radio clears both the stored GLS flag and the checkbox, so the hidden
            ' option is not left set.
            main.selectedProfile.v_GLS_GLSEinzelPaketeGewicht = False
            chkGLSEinzelPaketeGewicht.Checked = False 'andere Option ausschalten
        End If

    End Sub

    Private Sub rb_Gewicht_proAuftragAAAA_CheckedChanged(sender As Object, e As EventArgs) Handles rb_Gewicht_proAuftragAAAA.CheckedChanged 'Gewichtsabfrage throug label
        ' v_Gewicht_proPaket is taken from rb_Gewicht_proPaketAAAA. v_Gewicht_PaketAAAA is set
        ' True by either AAAA radio and set False by either non-AAAA radio.
        main.selectedProfile.v_Gewicht_proPaket = rb_Gewicht_proPaketAAAA.Checked
        If rb_Gewicht_proAuftragAAAA.Checked = True Then
            main.selectedProfile.v_Gewicht_PaketAAAA = True 'andere Option ein
        End If
    End Sub

    Private Sub ChkDirektAuftragsNr_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDirektAuftragsNr.CheckedChanged
        main.selectedProfile.v_SelectionAuftragsVisible = ChkDirektAuftragsNr.Checked
    End Sub

    Private Sub btnMailTest_Click(sender As Object, e As EventArgs) Handles btnMailTest.Click
        ' InputBox returns an empty string when cancelled. The address check below then fails, and
        ' the empty-string guard in the Else branch suppresses the error message.
        Dim strAbsender As String = InputBox("Empfänger Email:", "Angabe Mailadresse")
        If RegexUtilities.IsValidEmail(strAbsender) Then
            ' When the HTML option is on, the test body is the stored HTML file, and the RG sender
            ' address is used whichever radio is selected.
            If main.selectedProfile.mail_MailhtmCheck Then
                If System.IO.File.Exists(main.selectedProfile.mail_Mailhtm) Then
                    Dim strBody As String = System.IO.File.ReadAllText(main.selectedProfile.mail_Mailhtm)
                    ' The file is read as windows-1252 text for the body. The success box appears
                    ' only when Sendmail returns True; any other result shows nothing here.
                    If sendmail.Sendmail(main.selectedProfile.mail_RG_Mailfrom, strAbsender, "", "ZalleNor Test Mail", System.IO.File.ReadAllText(main.selectedProfile.mail_Mailhtm, System.Text.Encoding.GetEncoding("windows-1252"))) = True Then MessageBox.Show("Email versendet", "Prüfung")
                Else
                    MessageBox.Show(main.selectedProfile.mail_Mailhtm & vbNewLine & "diese Datei existiert nicht", "Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Else
                ' Without the HTML option, the sender comes from the radio that is selected, LS or
                ' RG. If neither radio is checked, no mail is sent and no message is shown.
                If RBTextLS.Checked = True Then
                    If sendmail.Sendmail(main.selectedProfile.mail_LS_Mailfrom, strAbsender, "", "ZalleNor Test Mail", "Testversand erfolgreich") = True Then MessageBox.Show("Email versendet", "Prüfung")
                End If
                If RbTextRG.Checked = True Then
                    If sendmail.Sendmail(main.selectedProfile.mail_RG_Mailfrom, strAbsender, "", "ZalleNor Test Mail", "Testversand erfolgreich") = True Then MessageBox.Show("Email versendet", "Prüfung")
                End If
            End If
        Else
            ' An empty entry, including a cancelled InputBox, is ignored silently; only a
            ' non-empty invalid address shows an error.
            If Not String.IsNullOrEmpty(strAbsender) Then MessageBox.Show("die Emailadresse ist fehlerhaft", "Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub chkDHLNachnahme_CheckedChanged(sender As Object, e As EventArgs) Handles chkDHLNachnahme.CheckedChanged
        ' Only Nachnahme and the shipping method name are set on the new object; the setter
        ' receives that method name with the one changed value. The method name comes from the
        ' selected entry's "Text" member, so an entry must be selected in clbVersandartDHL.
        Dim tmp As New Profile.DHLVersandartoptionen With {
            .Nachnahme = chkDHLNachnahme.Checked,
            .LwVersandart = clbVersandartDHL.SelectedItem("Text")
        }
        main.selectedProfile.SetDHLNachnahme = tmp
        ' The fee controls can be used only while Nachnahme is ticked.
        chkDHLNachnahmeAddFee.Enabled = chkDHLNachnahme.Checked
        NumDHLNachnahmegeb.Enabled = chkDHLNachnahme.Checked
    End Sub

    Private Sub chkDHLNachnahmeAddFee_CheckedChanged(sender As Object, e As EventArgs) Handles chkDHLNachnahmeAddFee.CheckedChanged
        Dim tmp As New Profile.DHLVersandartoptionen With {
            .Nachnahmeaddfee = chkDHLNachnahmeAddFee.Checked,
            .LwVersandart = clbVersandartDHL.SelectedItem("Text")
        }
        main.selectedProfile.SetDHLNachnahmeaddfee = tmp
    End Sub

    Private Sub chkDHLSperrgut_CheckedChanged(sender As Object, e As EventArgs) Handles chkDHLSperrgut.CheckedChanged
        Dim tmp As New Profile.DHLVersandartoptionen With {
            .Sperrgut = chkDHLSperrgut.Checked,
            .LwVersandart = clbVersandartDHL.SelectedItem("Text")
        }
        main.selectedProfile.SetDHLSperrgut = tmp
    End Sub

    Private Sub chkDHLPremium_CheckedChanged(sender As Object, e As EventArgs) Handles chkDHLPremium.CheckedChanged
        Dim tmp As New Profile.DHLVersandartoptionen With {
            .Premium = chkDHLPremium.Checked,
            .LwVersandart = clbVersandartDHL.SelectedItem("Text")
        }
        main.selectedProfile.SetDHLPremium = tmp
    End Sub

    Private Sub NumDHLNachnahmegeb_ValueChanged(sender As Object, e As EventArgs) Handles NumDHLNachnahmegeb.ValueChanged
        ' NumericUpDown.Value is a Decimal, passed on with the selected shipping method as for the
        ' other DHL options.
        Dim tmp As New Profile.DHLVersandartoptionen With {
            .Nachnahmegebühr = NumDHLNachnahmegeb.Value,
            .LwVersandart = clbVersandartDHL.SelectedItem("Text")
        }
        main.selectedProfile.SetDHLNachnahmegebühr = tmp
    End Sub

    Private Sub ChkVersandHtm_CheckedChanged(sender As Object, e As EventArgs) Handles ChkVersandHtm.CheckedChanged
        ' These lines depend only on the HTML checkbox. The combined rule, which also checks the
        ' five mail boxes, is applied again the next time one of those boxes changes.
        TxtVersandHtm.Enabled = ChkVersandHtm.Checked
        BtnVersandHtm.Enabled = ChkVersandHtm.Checked
        txtsmtpMailContent.Enabled = Not ChkVersandHtm.Checked
        main.selectedProfile.mail_MailhtmCheck = ChkVersandHtm.Checked
    End Sub

    Private Sub BtnVersandHtm_Click(sender As Object, e As EventArgs) Handles BtnVersandHtm.Click
        ' The chosen file is stored only as a path. btnMailTest_Click checks later that the file
        ' exists before reading it.
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TxtVersandHtm.Text = OpenFileDialog.FileName
            main.selectedProfile.mail_Mailhtm = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub chkMailOrPrint_CheckedChanged(sender As Object, e As EventArgs) Handles chkMailOrPrint.CheckedChanged
        main.selectedProfile.mail_MailOrPrintCheck = chkMailOrPrint.Checked
    End Sub

    Private Sub chkAbsenderIstKunde_CheckedChanged(sender As Object, e As EventArgs) Handles chkAbsenderIstKunde.CheckedChanged
        main.selectedProfile.v_AbsenderIstKunde = chkAbsenderIstKunde.Checked
        cmbAbsenderIstKunde.Enabled = chkAbsenderIstKunde.Checked
    End Sub

    Private Sub chk_v_PutRG_CheckedChanged(sender As Object, e As EventArgs) Handles chk_v_PutRG.CheckedChanged
        main.selectedProfile.v_chkVersandWeiterfRGPut = chk_v_PutRG.Checked
    End Sub

    Private Sub txtsmtpServer_TextChanged(sender As Object, e As EventArgs) Handles txtsmtpServer.TextChanged
        main.selectedProfile.mail_smtpserver = txtsmtpServer.Text
    End Sub

    Private Sub txtsmtpPort_TextChanged(sender As Object, e As EventArgs) Handles txtsmtpPort.TextChanged
        main.selectedProfile.mail_smtpport = txtsmtpPort.Text
    End Sub

    Private Sub txtsmtpUser_TextChanged(sender As Object, e As EventArgs) Handles txtsmtpUser.TextChanged
        main.selectedProfile.mail_smtpuser = txtsmtpUser.Text
    End Sub

    Private Sub txtsmtpPass_TextChanged(sender As Object, e As EventArgs) Handles txtsmtpPass.TextChanged
        main.selectedProfile.mail_smtppass = txtsmtpPass.Text
    End Sub

    Private Sub txtMailfrom_TextChanged(sender As Object, e As EventArgs) Handles txtMailfrom.TextChanged
        ' The shared sender box writes to the LS or the RG field, depending on the selected radio.
        ' If neither radio is checked, edits are not stored.
        If RBTextLS.Checked Then main.selectedProfile.mail_LS_Mailfrom = txtMailfrom.Text
        If RbTextRG.Checked Then main.selectedProfile.mail_RG_Mailfrom = txtMailfrom.Text

    End Sub

    Private Sub txtsmtpMailContent_TextChanged(sender As Object, e As EventArgs) Handles txtsmtpMailContent.TextChanged
        If RBTextLS.Checked Then main.selectedProfile.mail_LS_MailBody = txtsmtpMailContent.Text
        If RbTextRG.Checked Then main.selectedProfile.mail_RG_MailBody = txtsmtpMailContent.Text
    End Sub

    Private Sub txtsmtpBetreff_TextChanged(sender As Object, e As EventArgs) Handles txtsmtpBetreff.TextChanged
        If RBTextLS.Checked Then main.selectedProfile.mail_LS_MailBetreff = txtsmtpBetreff.Text
        If RbTextRG.Checked Then main.selectedProfile.mail_RG_MailBetreff = txtsmtpBetreff.Text
    End Sub

    Private Sub chkVersandDPDMitTelefonnummer_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandDPDMitTelefonnummer.CheckedChanged
        main.selectedProfile.v_DPDMitTelefonnummer = chkVersandDPDMitTelefonnummer.Checked
    End Sub

    Private Sub chkVersandcreateRGonly_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandcreateRGonly.CheckedChanged
        main.selectedProfile.v_VersandcreateRGonly = chkVersandcreateRGonly.Checked
    End Sub

    Private Sub chkVersandNoEmail_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandNoEmail.CheckedChanged
        ' In a single-line If, every statement separated by a colon belongs to the Then part, so
        ' both RG email boxes are cleared only when this box is ticked.
        If chkVersandNoEmail.Checked = True Then chkVersand2teRGEmail.Checked = False : chkVersandRGEmail.Checked = False
        main.selectedProfile.v_chkVersandNoEmail = chkVersandNoEmail.Checked
    End Sub

    Private Sub txtEXPImportdir_TextChanged(sender As Object, e As KeyEventArgs) Handles txtEXPImportdir.KeyUp
        ' This runs on KeyUp rather than TextChanged, so only typing stores the path; text set
        ' from code does not reach the profile through this handler.
        main.selectedProfile.v_EXPImportpath = txtEXPImportdir.Text
    End Sub

    Private Sub txtEXPExportdir_TextChanged(sender As Object, e As KeyEventArgs) Handles txtEXPExportdir.KeyUp
        main.selectedProfile.v_EXPExportpath = txtEXPExportdir.Text
    End Sub
    Private Sub chkTelNrTransfer_CheckedChanged(sender As Object, e As EventArgs) Handles chkTelNrTransfer.CheckedChanged
        main.selectedProfile.v_TelNrTransfer = chkTelNrTransfer.Checked
    End Sub
    Private Sub chkSSL_CheckedChanged(sender As Object, e As EventArgs) Handles chkSSL.CheckedChanged
        main.selectedProfile.mail_chkSSL = chkSSL.Checked
    End Sub
    Private Sub chk_v_NoNotiz_CheckedChanged(sender As Object, e As EventArgs) Handles chk_v_NoNotiz.CheckedChanged
        main.selectedProfile.v_NoNotiz = chk_v_NoNotiz.Checked
    End Sub
    Private Sub ChkDPDFood_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDPDFood.CheckedChanged
        ' This works like the DHL handlers: only food and the method name from the selected
        ' clbVersandartDHL entry are set, so an entry must be selected there.
        Dim tmp As New Profile.DPDVersandartoptionen With {
            .food = ChkDPDFood.Checked,
            .LwVersandart = clbVersandartDPD.SelectedItem("Text")
        }
        main.selectedProfile.SetDPDFood = tmp
    End Sub
    Private Sub RBTextLS_CheckedChanged(sender As Object, e As EventArgs) Handles RBTextLS.CheckedChanged
        If RBTextLS.Checked Then
            ' The write-back handlers are detached while the LS texts are loaded. Otherwise each
            ' assignment would raise TextChanged and write the loaded text straight back into the
            ' profile.
            RemoveHandler txtsmtpBetreff.TextChanged, AddressOf txtsmtpBetreff_TextChanged
            RemoveHandler txtsmtpMailContent.TextChanged, AddressOf txtsmtpMailContent_TextChanged
            RemoveHandler txtMailfrom.TextChanged, AddressOf txtMailfrom_TextChanged
            ' After loading, the handlers are attached again, so later typing in the three boxes
            ' is stored in the LS fields.
            txtMailfrom.Text = main.selectedProfile.mail_LS_Mailfrom
            txtsmtpBetreff.Text = main.selectedProfile.mail_LS_MailBetreff
            txtsmtpMailContent.Text = main.selectedProfile.mail_LS_MailBody

            AddHandler txtsmtpBetreff.TextChanged, AddressOf txtsmtpBetreff_TextChanged
            AddHandler txtsmtpMailContent.TextChanged, AddressOf txtsmtpMailContent_TextChanged
            AddHandler txtMailfrom.TextChanged, AddressOf txtMailfrom_TextChanged
        End If
    End Sub

    Private Sub RbTextRG_CheckedChanged(sender As Object, e As EventArgs) Handles RbTextRG.CheckedChanged
        If RbTextRG.Checked Then
            ' This is the same detach, load and reattach sequence, using the RG fields. Later
            ' edits then go to mail_RG_Mailfrom, mail_RG_MailBetreff and mail_RG_MailBody.
            RemoveHandler txtsmtpBetreff.TextChanged, AddressOf txtsmtpBetreff_TextChanged
            RemoveHandler txtsmtpMailContent.TextChanged, AddressOf txtsmtpMailContent_TextChanged
            RemoveHandler txtMailfrom.TextChanged, AddressOf txtMailfrom_TextChanged
            txtMailfrom.Text = main.selectedProfile.mail_RG_Mailfrom
            txtsmtpBetreff.Text = main.selectedProfile.mail_RG_MailBetreff
            txtsmtpMailContent.Text = main.selectedProfile.mail_RG_MailBody
            AddHandler txtsmtpBetreff.TextChanged, AddressOf txtsmtpBetreff_TextChanged
            AddHandler txtsmtpMailContent.TextChanged, AddressOf txtsmtpMailContent_TextChanged
            AddHandler txtMailfrom.TextChanged, AddressOf txtMailfrom_TextChanged
        End If
    End Sub


End Class
