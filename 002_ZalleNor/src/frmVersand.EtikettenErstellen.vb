' Runs the whole shipping step for the rows ticked in dgvVersand. It validates the selection and
' the sender data, runs each enabled carrier and file export, creates and mails delivery-note
' PDFs, and finally creates, mails and prints invoices. Control moves top to bottom through one
' click handler: each stage finds the ticked rows through the "Etikett" cell, reads its switches
' from main.selectedProfile, and queries or updates FK_Auftrag through main.lc with values quoted
' by SqlWert. A failed export stops the handler before delivery notes or invoices are touched,
' while failures in the later mail and print stages are only logged per row and the loop goes on.
' GroupBox6 stays disabled while the run is in progress and must be re-enabled on every exit after
' that point, and the log gathered through AddVersandLog is written to a file at the end or when
' an export throws.
Imports IPluginLP

Partial Public Class frmVersand

    ''' <summary>
    ''' The stages must keep their order. The delivery-note and invoice stages re-read
    ''' bStatus_frankiert from the database after the exports and use WeiterbehandlungsEtiketten set
    ''' during the export stage, so moving them earlier would change which rows qualify.
    ''' </summary>
    Private Sub btnEtikettenErstellen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEtikettenErstellen.Click
        ' Resets the log for this run before any AddVersandLog entry is made, so the file saved at
        ' the end starts with this click.
        main.log.ResetLog(frmLog.LogMode.Labelmodul)

        ' Counts ticked rows whose Versandtyp starts with "EXP2". Rows with a null Versandtyp are
        ' skipped by AndAlso before ToString is called.
        Dim count As Integer = 0
        For i As Integer = 0 To dgvVersand.Rows.Count - 1
            If dgvVersand.Rows(i).Cells("Etikett").Value = True AndAlso
                dgvVersand.Rows(i).Cells("Versandtyp").Value IsNot Nothing AndAlso
                dgvVersand.Rows(i).Cells("Versandtyp").Value.ToString().StartsWith("EXP2") Then
                count = count + 1
            End If

            ' The test sits inside the loop, so the handler quits at the second EXP2 row. This
            ' happens before the profile is saved or any control is disabled, so nothing needs
            ' restoring. Example: ticked rows EXP2-A, another type, EXP2-B stop at the third row.
            If count > 1 Then
                AddVersandLog("Hellmann Exporte sind nur einzeln möglich", frmMain.LogIcons.Error)
                Exit Sub
            End If
        Next

        ' Copies the current picker and combo values into the profile so the serialization below
        ' stores them with the rest of the settings.
        main.selectedProfile.v_SelectiondateVon = Me.DateTimePickerBis.Value
        main.selectedProfile.v_Auftragsart = Me.cmbAuftragsart.SelectedIndex

        ' frm only carries the file array and printer name handed to the reprint worker below.
        ' WeiterbehandlungsEtiketten becomes True only in the v_DPDDelisprint export group and
        ' later replaces the status query in the row filters. noaction guards the grid reset at
        ' the end.
        Dim frm As frmMain.Printdata
        Dim noaction As Boolean = True
        Dim WeiterbehandlungsEtiketten As Boolean = False

        '12.07.2019 Serielise aller Profildaten für alle Anwender
        Serializer.SerializeProfile(main.selectedProfile, main.rw.Read("profil", "", ""))

        ' The three name parts are concatenated, so this test fails only when first name, last
        ' name and company are all empty; any one of them is enough. Town, postcode, street and
        ' house number are each required. Example: company plus full address passes; company with
        ' an empty house number stops here, still before GroupBox6 is disabled.
        If String.IsNullOrEmpty(main.selectedProfile.v_AbsenderVorname & main.selectedProfile.v_AbsenderNachname & main.selectedProfile.v_AbsenderFirma) Or
                String.IsNullOrEmpty(main.selectedProfile.v_AbsenderOrt) Or
                String.IsNullOrEmpty(main.selectedProfile.v_AbsenderPlz) Or
                String.IsNullOrEmpty(main.selectedProfile.v_AbsenderStrasse) Or
                String.IsNullOrEmpty(main.selectedProfile.v_AbsenderHausNr) Then

            AddVersandLog("Absenderangaben sind fehlerhaft, bitte prüfen", frmMain.LogIcons.Error)
            ' Focus goes back to the order-number search box only in search-by-order-number mode;
            ' the same lines close every later exit as well.
            If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                Txt_VersandAuftragsNr.Focus()
            End If
            Exit Sub
        End If

        ' From here on, every Exit Sub re-enables GroupBox6 first. A new early return that skips
        ' this leaves the controls locked.
        Me.GroupBox6.Enabled = False

        ' Counts ticked rows already flagged bStatus_frankiert = 1 in the grid.
        Dim AnzStatus3 As Integer = 0
        Dim Auftragsnr As String
        For Each row As DataGridViewRow In Me.dgvVersand.Rows
            If row.Cells("bStatus_frankiert").Value = 1 And row.Cells("Etikett").Value Then
                AnzStatus3 = AnzStatus3 + 1
                ' Auftragsnr keeps the order number of the last matching row. It is only read when
                ' exactly one row matched, so it then names that row.
                Auftragsnr = row.Cells("AuftragsNr").Value
            End If
        Next

        ' With exactly one already sent order, answering No does not just cancel. It offers to
        ' reprint the stored labels and then ends the handler. Yes falls through and sends again.
        ' The default button is No.
        If AnzStatus3 = 1 Then
            If MessageBox.Show("Dieser Auftrag wurde bereits übertragen. Wollen Sie nochmal übertragen?", "Erneut senden?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then

                ' Collects the file paths of documents linked to the contact that
                ' FK_AuftragNotizKontakt assigns to the order with this AuftragsNr and
                ' AuftragsKennung 2. A null table or zero rows skips the reprint offer.
                Dim dtDhlLabel As DataTable = main.lc.GetTable("SELECT szDokumentDateiPfad FROM FK_Dokument WHERE lID IN (SELECT lDokumentID FROM FK_KontaktDokument WHERE lKontaktID = (SELECT lKontaktID FROM FK_AuftragNotizKontakt WHERE lAuftragID = (SELECT SheetNr FROM FK_Auftrag WHERE AuftragsNr = '" & SqlWert(Auftragsnr) & "' AND AuftragsKennung = 2 )))")
                If dtDhlLabel IsNot Nothing AndAlso dtDhlLabel.Rows.Count > 0 Then
                    Dim gefunden As Boolean = False
                    For Each row As DataRow In dtDhlLabel.Rows
                        ' gefunden becomes True when any path contains one of the four substrings.
                        ' Or evaluates all four tests for each row.
                        If row("szDokumentDateiPfad").ToString.Contains("DHL") Or
                            row("szDokumentDateiPfad").ToString.Contains("DPD") Or
                            row("szDokumentDateiPfad").ToString.Contains("GLS") Or
                            row("szDokumentDateiPfad").ToString.Contains("UPS") Then
                            gefunden = True
                        End If
                    Next
                    If gefunden Then
                        ' After a Yes, every stored document whose file still exists is printed,
                        ' not only those that matched the substring test.
                        If MessageBox.Show("Wollen Sie das Versandlabel noch einmal drucken?", "Erneut drucken", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                            For Each row As DataRow In dtDhlLabel.Rows
                                ' Paths whose file is gone are skipped silently.
                                If IO.File.Exists(row("szDokumentDateiPfad")) Then
                                    ' Each file is handed over as a one-element array. The
                                    ' substring tests run in sequence and each match overwrites
                                    ' Printer, so when a path contains two substrings the printer
                                    ' of the later test wins.
                                    frm.files = New String(0) {}
                                    frm.files(0) = row("szDokumentDateiPfad")
                                    If frm.files(0).Contains("DHL") Then
                                        frm.Printer = main.selectedProfile.v_DHL_Labelprinter
                                    End If
                                    If frm.files(0).Contains("DPD") Then
                                        frm.Printer = main.selectedProfile.v_DPD_Labelprinter
                                    End If
                                    If frm.files(0).Contains("GLS") Then
                                        frm.Printer = main.selectedProfile.v_GLS_Labelprinter
                                    End If
                                    If frm.files(0).Contains("UPS") Then
                                        frm.Printer = main.selectedProfile.v_UPS_Labelprinter
                                    End If
                                    ' RunWorkerAsync throws while the worker is still busy, so
                                    ' each file must finish before the next starts. The 100 ms
                                    ' sleep plus Application.DoEvents keeps the form responsive
                                    ' while IsBusy is polled.
                                    frmMain.BackgroundWorker1.RunWorkerAsync(frm)
                                    Do
                                        Threading.Thread.Sleep(100)
                                        Application.DoEvents()
                                    Loop While frmMain.BackgroundWorker1.IsBusy = True
                                End If
                            Next
                        End If
                    End If
                End If

                ' The handler ends after the reprint offer whether or not anything was printed,
                ' and the send step is skipped.
                Me.GroupBox6.Enabled = True
                If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                    Txt_VersandAuftragsNr.Focus()
                End If
                Exit Sub
            End If
        ElseIf AnzStatus3 > 1 Then
            ' With several already sent orders there is no reprint offer, and No only cancels. The
            ' count is put into the prompt text, e.g. "3 Aufträge wurde bereits übertragen...".
            If MessageBox.Show(AnzStatus3 & " Aufträge wurde bereits übertragen. Wollen Sie nochmal übertragen?", "Erneut senden?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Me.GroupBox6.Enabled = True
                If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                    Txt_VersandAuftragsNr.Focus()
                End If
                Exit Sub
            End If
        End If

        AddVersandLog("Starte Export...", frmMain.LogIcons.Info)
        ' Each export group runs only when at least one of its numbered profile switches is on.
        ' The groups run in the fixed order shown, followed by the file exports and VersandOhne.
        ' Every Shipment call receives the whole row collection of dgvVersand.
        Try
            If main.selectedProfile.v_DHLAPI1Chk Or
                main.selectedProfile.v_DHLAPI2Chk Or
                main.selectedProfile.v_DHLAPI3Chk Or
                main.selectedProfile.v_DHLAPI4Chk Or
                main.selectedProfile.v_DHLAPI5Chk Or
                main.selectedProfile.v_DHLAPI6Chk Or
                main.selectedProfile.v_DHLAPI7Chk Or
                main.selectedProfile.v_DHLAPI8Chk Or
                main.selectedProfile.v_DHLAPI9Chk Or
                main.selectedProfile.v_DHLAPI10Chk Or
                main.selectedProfile.v_DHLAPI11Chk Then
                AddVersandLog("Prüfe auf DHL Export...", frmMain.LogIcons.Info)
                ' A False result ends the whole handler. Later groups, delivery notes and invoices
                ' are skipped, while groups that already ran stay done. The same pattern repeats
                ' for each group below.
                If Not VersandDHL.Shipment(dgvVersand.Rows) Then
                    noaction = False
                    Me.GroupBox6.Enabled = True
                    If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                        Txt_VersandAuftragsNr.Focus()
                    End If
                    Exit Sub
                End If
            End If
            If main.selectedProfile.v_DPDDelisprint1Chk Or
                main.selectedProfile.v_DPDDelisprint2Chk Or
                main.selectedProfile.v_DPDDelisprint3Chk Or
                main.selectedProfile.v_DPDDelisprint4Chk Or
                main.selectedProfile.v_DPDDelisprint5Chk Or
                main.selectedProfile.v_DPDDelisprint6Chk Or
                main.selectedProfile.v_DPDDelisprint7Chk Or
                main.selectedProfile.v_DPDDelisprint8Chk Or
                main.selectedProfile.v_DPDDelisprint9Chk Or
                main.selectedProfile.v_DPDDelisprint10Chk Or
                main.selectedProfile.v_DPDDelisprint11Chk Or
                main.selectedProfile.v_DPDDelisprint12Chk Or
                main.selectedProfile.v_DPDDelisprint13Chk Or
                main.selectedProfile.v_DPDDelisprint14Chk Then
                ' Set before the export runs. A failing export exits the handler, so the flag is
                ' only still True later when this export succeeded.
                WeiterbehandlungsEtiketten = True
                AddVersandLog("Prüfe auf DPD Print Export...", frmMain.LogIcons.Info)
                If Not VersandDPDPrint.Shipment(dgvVersand.Rows) Then
                    noaction = False
                    Me.GroupBox6.Enabled = True
                    If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                        Txt_VersandAuftragsNr.Focus()
                    End If
                    Exit Sub
                End If
            End If
            If main.selectedProfile.v_GLS1Chk Or
                main.selectedProfile.v_GLS2Chk Or
                main.selectedProfile.v_GLS3Chk Or
                main.selectedProfile.v_GLS4Chk Or
                main.selectedProfile.v_GLS5Chk Or
                main.selectedProfile.v_GLS6Chk Or
                main.selectedProfile.v_GLS7Chk Or
                main.selectedProfile.v_GLS8Chk Or
                main.selectedProfile.v_GLS9Chk Or
                main.selectedProfile.v_GLS10Chk Or
                main.selectedProfile.v_GLS11Chk Or
                main.selectedProfile.v_GLS12Chk Or
                main.selectedProfile.v_GLS13Chk Or
                main.selectedProfile.v_GLS14Chk Or
                main.selectedProfile.v_GLS15Chk Or
                main.selectedProfile.v_GLS16Chk Or
                main.selectedProfile.v_GLS17Chk Or
                main.selectedProfile.v_GLS18Chk Or
                main.selectedProfile.v_GLS19Chk Or
                main.selectedProfile.v_GLS20Chk Or
                main.selectedProfile.v_GLS21Chk Or
                main.selectedProfile.v_GLS22Chk Or
                main.selectedProfile.v_GLS23Chk Or
                main.selectedProfile.v_GLS24Chk Or
                main.selectedProfile.v_GLS25Chk Or
                main.selectedProfile.v_GLS26Chk Or
                main.selectedProfile.v_GLS27Chk Then

                AddVersandLog("Prüfe auf GLS Export...", frmMain.LogIcons.Info)
                If Not VersandGLS.Shipment(dgvVersand.Rows) Then
                    noaction = False
                    Me.GroupBox6.Enabled = True
                    If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                        Txt_VersandAuftragsNr.Focus()
                    End If
                    Exit Sub
                End If
            End If
            If main.selectedProfile.v_DPD1Chk Or
                    main.selectedProfile.v_DPD2Chk Or
                    main.selectedProfile.v_DPD3Chk Or
                    main.selectedProfile.v_DPD4Chk Or
                    main.selectedProfile.v_DPD5Chk Or
                    main.selectedProfile.v_DPD6Chk Or
                    main.selectedProfile.v_DPD7Chk Or
                    main.selectedProfile.v_DPD8Chk Or
                    main.selectedProfile.v_DPD9Chk Or
                    main.selectedProfile.v_DPD10Chk Or
                    main.selectedProfile.v_DPD11Chk Or
                    main.selectedProfile.v_DPD12Chk Or
                    main.selectedProfile.v_DPD13Chk Or
                    main.selectedProfile.v_DPD14Chk Or
                    main.selectedProfile.v_DPD15Chk Or
                    main.selectedProfile.v_DPD16Chk Then
                AddVersandLog("Prüfe auf DPD Export...", frmMain.LogIcons.Info)
                If Not VersandDPD.Shipment(dgvVersand.Rows) Then
                    noaction = False
                    Me.GroupBox6.Enabled = True
                    If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                        Txt_VersandAuftragsNr.Focus()
                    End If
                    Exit Sub
                End If
            End If
            If main.selectedProfile.v_UPS1Chk Or
                main.selectedProfile.v_UPS2Chk Or
                main.selectedProfile.v_UPS3Chk Or
                main.selectedProfile.v_UPS4Chk Or
                main.selectedProfile.v_UPS5Chk Or
                main.selectedProfile.v_UPS6Chk Or
                main.selectedProfile.v_UPS7Chk Or
                main.selectedProfile.v_UPS8Chk Or
                main.selectedProfile.v_UPS9Chk Or
                main.selectedProfile.v_UPS10Chk Or
                main.selectedProfile.v_UPS11Chk Or
                main.selectedProfile.v_UPS12Chk Or
                main.selectedProfile.v_UPS13Chk Or
                main.selectedProfile.v_UPS14Chk Then
                AddVersandLog("Prüfe auf UPS Export...", frmMain.LogIcons.Info)
                If Not VersandUPS.Shipment(dgvVersand.Rows) Then
                    noaction = False
                    Me.GroupBox6.Enabled = True
                    If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                        Txt_VersandAuftragsNr.Focus()
                    End If
                    Exit Sub
                End If
            End If
            ' File exports run when either v_EXP1Chk or v_EXP2Chk is on. The extra EXP2 input is
            ' collected first so VersandEXP.Shipment sees the edited cells.
            If main.selectedProfile.v_EXP1Chk Or main.selectedProfile.v_EXP2Chk Then
                AddVersandLog("Prüfe auf Dateiexport...", frmMain.LogIcons.Info)
                If main.selectedProfile.v_EXP2Chk Then 'Für Hellmann muss die Telefonnummer ergänzt werden. Daher hole ich zuerst die Rückmeldung vom Benutzer und fülle sie nach der Rückmeldung in das Feld
                    ' After the count check at the top, at most one row matches here, so at most
                    ' one dialog opens.
                    For i As Integer = 0 To dgvVersand.Rows.Count - 1
                        If dgvVersand.Rows(i).Cells("Etikett").Value = True AndAlso
                         dgvVersand.Rows(i).Cells("Versandtyp").Value IsNot Nothing AndAlso
                        dgvVersand.Rows(i).Cells("Versandtyp").Value.ToString().StartsWith("EXP2") Then
                            Dim HellmannDatenEingabe As New frmHellmanVersandoptionen

                            ' The phone field is prefilled from Anschrift_Fax when that cell has
                            ' content, otherwise from Anschrift_Tel1. Example: fax empty and Tel1
                            ' "0123" makes the dialog show "0123".
                            If String.IsNullOrEmpty(dgvVersand.Rows(i).Cells("Anschrift_Fax").Value) Then
                                HellmannDatenEingabe.Telefon = dgvVersand.Rows(i).Cells("Anschrift_Tel1").Value
                            Else
                                HellmannDatenEingabe.Telefon = dgvVersand.Rows(i).Cells("Anschrift_Fax").Value
                            End If
                            HellmannDatenEingabe.Email = dgvVersand.Rows(i).Cells("Anschrift_Email").Value

                            ' Cancel aborts the run before VersandEXP.Shipment, so no file export
                            ' happens. Carrier exports that already ran in this click have
                            ' completed.
                            If HellmannDatenEingabe.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then 'Beim Abbruch der Eingabe muss der gesamte Prozess abgebrochen werden
                                noaction = False
                                Me.GroupBox6.Enabled = True
                                If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                                    Txt_VersandAuftragsNr.Focus()
                                End If
                                Exit Sub
                            Else
                                ' The confirmed phone always goes into Anschrift_Tel1, even when
                                ' it was prefilled from the fax column. Only the grid cells change
                                ' here, not the database.
                                dgvVersand.Rows(i).Cells("Anschrift_Tel1").Value = HellmannDatenEingabe.Telefon
                                dgvVersand.Rows(i).Cells("Anschrift_Email").Value = HellmannDatenEingabe.Email
                            End If
                        End If
                    Next
                End If

                ' Runs for both file-export switches and reads the rows including the cells just
                ' edited.
                If Not VersandEXP.Shipment(dgvVersand.Rows) Then
                    noaction = False
                    Me.GroupBox6.Enabled = True
                    If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                        Txt_VersandAuftragsNr.Focus()
                    End If
                    Exit Sub
                End If
            End If
            ' Runs on every click regardless of profile switches, once all enabled exports have
            ' succeeded.
            If Not VersandOhne.Shipment(dgvVersand.Rows) Then
                noaction = False
                Me.GroupBox6.Enabled = True
                If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                    Txt_VersandAuftragsNr.Focus()
                End If
                Exit Sub
            End If

            ' Reached only when no group returned False and nothing threw.
            AddVersandLog("Export beendet", frmMain.LogIcons.Success)

        Catch ex As Exception
            ' Any exception in the export stage ends the handler. The message is shown, the log is
            ' saved at once because the save at the end will not be reached, and the controls are
            ' re-enabled. Delivery notes and invoices are skipped.
            MessageBox.Show(ex.Message, "Versandfehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The file name is Logverzeichnis, then "\Versand_ " with a trailing space, then a
            ' yyMMdd-HHmmss timestamp and ".log". Two saves within the same second produce the
            ' same name.
            main.log.SaveLog(main.selectedProfile.Logverzeichnis & "\Versand_ " & Now.ToString("yyMMdd-HHmmss") & ".log", frmLog.LogMode.Versandmodul)
            Me.GroupBox6.Enabled = True
            If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
                Txt_VersandAuftragsNr.Focus()
            End If
            Exit Sub
        End Try


        'Lieferschein PDF erstellen
        If main.selectedProfile.mail_LS_send Or main.selectedProfile.mail2_LS_send Then
            ' Delivery-note stage, entered only when at least one of the two mail switches is on.
            ' A row qualifies when RGEmpfCheck passes, it is ticked, it has a Versandtyp, and
            ' either WeiterbehandlungsEtiketten is True or bStatus_frankiert, read now after the
            ' exports, equals 1. RGEmpfCheck runs for every row. The inner Or evaluates both
            ' sides, so the status query runs even when the flag is True.
            For i As Integer = 0 To Me.dgvVersand.Rows.Count - 1
                If RGEmpfCheck(dgvVersand.Rows(i).Cells("AuftragsNr").Value, Me.cmbAuftragsart.SelectedIndex) = True AndAlso
                    Me.dgvVersand.Rows(i).Cells("Etikett").Value = True AndAlso
                    Me.dgvVersand.Rows(i).Cells("Versandtyp").Value IsNot Nothing AndAlso
                    (WeiterbehandlungsEtiketten = True Or
                    main.lc.GetValue("SELECT bStatus_frankiert FROM FK_Auftrag WHERE AuftragsKennung = '" & Me.cmbAuftragsart.SelectedIndex & "' AND AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "'") = 1) Then
                    ' The path is AuftragsExPDFDir, a backslash, the Ordertype name of the
                    ' selected combo index, a hyphen, the order number and ".pdf", e.g.
                    ' "<dir>\<Typname>-4711.pdf". An existing file at this path is reused rather
                    ' than rebuilt.
                    Dim pdfPath As String = main.selectedProfile.AuftragsExPDFDir & "\" & CType(cmbAuftragsart.SelectedIndex, Ordertype).ToString & "-" & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & ".pdf"

                    ' Path of the matching order-confirmation PDF. It stays empty unless one of
                    ' the confirmation branches below sets it, and File.Exists on an empty path is
                    ' False, so nothing extra is attached.
                    Dim path_LS_RG_PDF As String = String.Empty
                    ' PDFs are only built when Auftrag_drucken is on. Without it, the mail below
                    ' still goes out with whatever files already exist.
                    If main.selectedProfile.Auftrag_drucken And
                        (main.selectedProfile.mail_LS_send Or
                            main.selectedProfile.mail2_LS_send) Then
                        ' An order not yet printed (bStatus_gedruckt 0) goes straight on, and
                        ' OrElse keeps the question from appearing. Otherwise the user decides. A
                        ' No logs "PDF wurde schon gedruckt", but the mailing below still runs
                        ' with any PDF that already exists.
                        If CInt(main.lc.GetValue("SELECT bStatus_gedruckt FROM FK_Auftrag WHERE AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "' AND AuftragsKennung = " & Me.cmbAuftragsart.SelectedIndex)) = 0 OrElse
                            MessageBox.Show("Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " wurde schon erstellt/gedruckt, erneut erstellen/drucken?", "Lieferschein Druck", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            ' An empty order number skips PDF creation and is only logged.
                            If Not String.IsNullOrEmpty(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) Then
                                AddVersandLog("PDF " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " wird erstellt", frmMain.LogIcons.Info)
                                Try
                                    ' With Specialcode "1000" and no PDF yet, frmMain.printPDFLS
                                    ' builds it and the confirmation branches are skipped. In
                                    ' every other case the FOP path runs, building the PDF only
                                    ' when it is missing, and the confirmation logic follows. So
                                    ' "1000" with an existing file still reaches the confirmation
                                    ' step.
                                    If main.selectedProfile.Specialcode.Contains("1000") And Not IO.File.Exists(pdfPath) Then
                                        frmMain.printPDFLS(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value)
                                    Else
                                        If Not IO.File.Exists(pdfPath) Then
                                            ' The stylesheet is chosen per order. The column named
                                            ' by GetDruckXSLZuweisungOrt is read from the order
                                            ' row and passed with the type index to GetDruckXSL.
                                            frmMain.PrintWithFOP(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value.ToString, CType(cmbAuftragsart.SelectedIndex, Ordertype), main.selectedProfile.GetDruckXSL(main.lc.GetValue("SELECT " & main.selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "' AND AuftragsKennung = " & Me.cmbAuftragsart.SelectedIndex), cmbAuftragsart.SelectedIndex), "", pdfPath)
                                        End If

                                        Dim SheetNrLS As String
                                        'Wenn Anschriften aus der Lexware-Formatierung übernommen werden sollen, keine weitere AB für die Anschrift verschicken
                                        '29.10.2019 Es wird noch nach Sonderprojekt geprüft. Im Anschluss wird die Bedingung durch (bei Shop-Aufträgen) = Ja ersetzt
                                        If main.selectedProfile.Specialcode.Contains("1041") Then
                                            SheetNrLS = CStr(main.lc.GetValue("SELECT a.AuftragsNr FROM FK_Auftrag a WHERE a.Bearbeiter = 'Shop' AND a.AuftragsKennung = 1 AND a.VorgangNr = (SELECT b.VorgangNr FROM FK_Auftrag b WHERE b.AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "' AND b.AuftragsKennung = " & Me.cmbAuftragsart.SelectedIndex & ")"))
                                            ' The type name has "ä" replaced by "ae", so the file
                                            ' name starts with "Auftragsbestaetigung-" followed by
                                            ' the confirmation number. The path is set even when
                                            ' SheetNrLS is empty; it then ends in "-.pdf" and is
                                            ' attached only if such a file exists.
                                            path_LS_RG_PDF = main.selectedProfile.AuftragsExPDFDir & "\" & Ordertype.Auftragsbestätigung.ToString().Replace("ä", "ae") & "-" & SheetNrLS & ".pdf"
                                            If Not String.IsNullOrEmpty(SheetNrLS) Then
                                                ' The confirmation PDF is built only when exactly
                                                ' one order refers to the confirmation's SheetNr
                                                ' through Verweis_weiter_aus_nr. A count of 2, a
                                                ' further partial delivery by the log text, skips
                                                ' it, and so does 0.
                                                If main.lc.GetValue("SELECT COUNT(*) FROM FK_Auftrag a WHERE a.Verweis_weiter_aus_nr = (SELECT b.SheetNr FROM FK_Auftrag b WHERE b.AuftragsKennung = 1 AND b.AuftragsNr = '" & SqlWert(SheetNrLS) & "')") = 1 Then
                                                    AddVersandLog("PDF zu Auftragsbestätigung " & SheetNrLS & " (Bearbeiter: Shop) wird erstellt, " & path_LS_RG_PDF, frmMain.LogIcons.Info)
                                                    frmMain.PrintWithFOP(SheetNrLS, Ordertype.Auftragsbestätigung,
                                                        main.selectedProfile.GetDruckXSL(main.lc.GetValue("SELECT " & main.selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & SqlWert(SheetNrLS) & "' AND AuftragsKennung = 1"), 1),
                                                        "", path_LS_RG_PDF)
                                                Else
                                                    AddVersandLog("PDF zu Auftragsbestätigung " & SheetNrLS & " (Bearbeiter: Shop) wird wegen weiterer Teillieferung nicht erstellt/versendet", frmMain.LogIcons.Info)
                                                End If
                                            Else
                                                ' An empty SheetNrLS means no 'Shop' confirmation
                                                ' shares the VorgangNr. This is only logged, and the
                                                ' delivery note is still mailed.
                                                AddVersandLog("AB zu LS/RG " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " ist kein Shopauftrag", frmMain.LogIcons.Info)
                                            End If
                                            '12.07.2019 Folgende Zeilen aus nicht convet Version in convert-Version übernommen
                                        ElseIf main.selectedProfile.mail_AB_mit_LS_send Then
                                            ' This branch attaches the confirmation of the same
                                            ' VorgangNr without the Bearbeiter filter and without
                                            ' the reference count check. The PDF is built each
                                            ' time, with no File.Exists test.
                                            SheetNrLS = CStr(main.lc.GetValue("SELECT a.AuftragsNr FROM FK_Auftrag a WHERE a.AuftragsKennung = 1 AND a.VorgangNr = (SELECT b.VorgangNr FROM FK_Auftrag b WHERE b.AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "' AND AuftragsKennung = " & Me.cmbAuftragsart.SelectedIndex & ")"))
                                            path_LS_RG_PDF = main.selectedProfile.AuftragsExPDFDir & "\" & CType(Ordertype.Auftragsbestätigung, Ordertype).ToString.Replace("ä", "ae") & "-" & SheetNrLS & ".pdf"
                                            If Not String.IsNullOrEmpty(SheetNrLS) Then
                                                AddVersandLog("PDF zu Auftragsbestätigung " & SheetNrLS & " wird erstellt, " & path_LS_RG_PDF, frmMain.LogIcons.Info)
                                                frmMain.PrintWithFOP(SheetNrLS, CType(Ordertype.Auftragsbestätigung, Ordertype), main.selectedProfile.GetDruckXSL(main.lc.GetValue("SELECT " & main.selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & SqlWert(SheetNrLS) & "' AND AuftragsKennung = 1"), 1), "", path_LS_RG_PDF)
                                            Else
                                                ' No confirmation found for the VorgangNr; only
                                                ' logged, and the delivery note is still mailed.
                                                AddVersandLog("AB zu LS/RG " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " nicht gefunden", frmMain.LogIcons.Info)
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                    ' Clearing pdfPath keeps a failed delivery-note PDF out of the
                                    ' attachments below. path_LS_RG_PDF keeps whatever value it
                                    ' had already reached.
                                    pdfPath = String.Empty
                                    AddVersandLog(ex.Message, frmMain.LogIcons.Error)
                                End Try

                            Else
                                AddVersandLog("PDF kann nicht erstellt werden, keine Auftragsnummer angegeben", frmMain.LogIcons.Info)
                            End If
                        Else
                            AddVersandLog("PDF wurde schon gedruckt", frmMain.LogIcons.Info)
                        End If
                    End If

                    ' Only files that exist are attached, so the list holds zero, one or two
                    ' paths. The mail is still attempted with an empty list.
                    Dim myFiles As New List(Of String)
                    If IO.File.Exists(pdfPath) Then
                        myFiles.Add(pdfPath)
                    End If
                    If IO.File.Exists(path_LS_RG_PDF) Then
                        myFiles.Add(path_LS_RG_PDF)
                    End If

                    ' Mail to the order's own address. If that address fails
                    ' RegexUtilities.IsValidEmail, the customer's Anschrift_Email from FK_Kunde,
                    ' looked up by the grid's KundenNr, is written into the fetched DataRow only;
                    ' no UPDATE is issued for it. The same row feeds Emailtextformatierung for
                    ' subject and body.
                    If main.selectedProfile.mail_LS_send Then
                        Dim aRow As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & Me.cmbAuftragsart.SelectedIndex & "' AND AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "'")
                        If RegexUtilities.IsValidEmail(aRow("Anschrift_Email")) = False Then
                            aRow("Anschrift_Email") = main.lc.GetValue("SELECT Anschrift_Email FROM FK_Kunde WHERE KundenNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("KundenNr").Value) & "'")
                        End If
                        If sendmail.Sendmail(main.selectedProfile.mail_LS_Mailfrom, aRow("Anschrift_Email"), myFiles, Emailtextformatierung(main.selectedProfile.mail_LS_MailBetreff, aRow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(main.selectedProfile.mail_LS_MailBody, aRow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value)) Then
                            ' Success marks the order as mailed by its SheetNr. Failure is only
                            ' logged, and the loop continues with the next row.
                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE SheetNr = '" & SqlWert(aRow("SheetNr")) & "'")
                            AddVersandLog("Lieferinfo zu Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " wurde an den Warenempfänger verschickt", frmMain.LogIcons.Success)
                        Else
                            AddVersandLog("Lieferinfo zu Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " nicht verschickt", frmMain.LogIcons.Error)
                        End If
                    End If

                    ' The second delivery-note mail goes to the grid's Anschrift_Email cell, not
                    ' to the database row, with no address check. It reuses the sender, subject
                    ' and body settings of the first mail, so with both switches on a row can be
                    ' mailed twice.
                    If main.selectedProfile.mail2_LS_send Then
                        Dim aRow As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & Me.cmbAuftragsart.SelectedIndex & "' AND AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "'")
                        If sendmail.Sendmail(main.selectedProfile.mail_LS_Mailfrom, Me.dgvVersand.Rows(i).Cells("Anschrift_Email").Value, myFiles, Emailtextformatierung(main.selectedProfile.mail_LS_MailBetreff, aRow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(main.selectedProfile.mail_LS_MailBody, aRow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value)) Then
                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE SheetNr = '" & SqlWert(aRow("SheetNr")) & "'")
                            AddVersandLog("Lieferinfo zu Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " wurde an den Warenempfänger verschickt", frmMain.LogIcons.Success)
                        Else
                            AddVersandLog("Lieferinfo zu Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " nicht verschickt", frmMain.LogIcons.Error)
                        End If
                    End If
                End If
            Next
        End If

        ' RGpath and RGNr are declared once for the whole invoice stage and are not cleared
        ' between rows. Each branch that uses them sets them earlier in the same row.
        Dim RGpath As String = String.Empty
        Dim RGNr As String = String.Empty
        ' Starts from the profile setting for each row and is cleared only after a successful invoice e-mail.
        ' While still True, a paper copy is logged and printed.
        Dim RGdruckNotwendig As Boolean = main.selectedProfile.RGdruckenWennKeineMail

        ' There are two invoice modes, and ElseIf makes them exclusive. Conversion
        ' (v_chkVersandWeiterfRG) is allowed only for combo index below 3. Create-only
        ' (v_chkVersandcreateRG) is allowed only for index 3. With both switches on, conversion
        ' runs and v_chkVersandcreateRG then decides whether the new invoice gets a PDF.
        If main.selectedProfile.v_chkVersandWeiterfRG Then
            If Me.cmbAuftragsart.SelectedIndex < 3 Then
                'Hier nicht wie vorher auf Seite 1 der Master-Rechnungsdaten prüfen, sondern nach der Adresse/Kundennummer des Lieferscheines. Dabei etwas den Code bereinigen.
                For i As Integer = 0 To Me.dgvVersand.Rows.Count - 1
                    ' Reset per row so that an invoice mailed for an earlier row does not suppress
                    ' the paper copy of this one.
                    RGdruckNotwendig = main.selectedProfile.RGdruckenWennKeineMail
                    ' The reminder is prepared as an unstarted Task that calls MessageShow with
                    ' the caption text as its state. Once started, it runs on the default task
                    ' scheduler, not on the UI thread, so the handler keeps working. It is started
                    ' at most once per row.
                    Dim MessageBoxtask As New Task(Sub(s) MessageShow(s),
                                            "Gedruckte Rechnung beilegen")

                    ' Same filter as the delivery-note stage, except the status query also
                    ' requires bStatus_weitergefuehrt = 0. An order already converted does not
                    ' match the query and ends in the "(2)" branch below.
                    If RGEmpfCheck(dgvVersand.Rows(i).Cells("AuftragsNr").Value, Me.cmbAuftragsart.SelectedIndex) = True AndAlso
                        Me.dgvVersand.Rows(i).Cells("Etikett").Value = True AndAlso
                        Me.dgvVersand.Rows(i).Cells("Versandtyp").Value IsNot Nothing AndAlso
                        (WeiterbehandlungsEtiketten = True Or
                        main.lc.GetValue("SELECT bStatus_frankiert FROM FK_Auftrag WHERE bStatus_weitergefuehrt = 0 And AuftragsKennung = '" & Me.cmbAuftragsart.SelectedIndex & "' AND AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "'") = 1) Then

                        ' The source type is the combo index cast to Lexware.Type. Only a
                        ' non-empty result whose numeric value is above zero counts as success.
                        ' Example: "" or "0" leads to the "(1)" error; "5001" continues as the
                        ' invoice number.
                        RGNr = lw.Weiterfuehren1zu1LSRG(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, CType(cmbAuftragsart.SelectedIndex, Lexware.Type), Lexware.Type.RG, False, main.pack.dgv, Nothing)
                        If Not String.IsNullOrEmpty(RGNr) AndAlso CDbl(RGNr) > 0 Then
                            AddVersandLog("Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " wurde zu Rechnung " & RGNr & " weitergeführt", frmMain.LogIcons.Success)

                            ' Checks in advance whether mailing will fail. The reminder starts
                            ' when mail_RG_send is on and the invoice's order address is invalid.
                            ' Otherwise it starts when mail2_RG_send is on and the customer's
                            ' Anschrift_Email2 is invalid. A valid first address still lets the
                            ' second one be checked.
                            If main.selectedProfile.mail_RG_send AndAlso RegexUtilities.IsValidEmail(main.lc.GetValue("SELECT Anschrift_Email FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")) = False Then
                                MessageBoxtask.Start()
                            ElseIf main.selectedProfile.mail2_RG_send AndAlso RegexUtilities.IsValidEmail(main.lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "')")) = False Then
                                MessageBoxtask.Start()
                            End If

                            ' Without v_chkVersandcreateRG, the conversion is only logged; no PDF,
                            ' mail or print follows for the row.
                            If main.selectedProfile.v_chkVersandcreateRG Then
                                ' Example: RGNr "5001" gives
                                ' "<AuftragsExPDFDirRG>\Rechnung-5001.pdf", using the enum name of
                                ' Ordertype.Rechnung. The template again comes from GetDruckXSL
                                ' with type index 3.
                                RGpath = main.selectedProfile.AuftragsExPDFDirRG & "\" & Ordertype.Rechnung.ToString & "-" & RGNr & ".pdf"
                                If String.IsNullOrEmpty(main.selectedProfile.FOPRechnungVorlage2) Then
                                    frmMain.PrintWithFOP(RGNr, Ordertype.Rechnung, main.selectedProfile.GetDruckXSL(main.lc.GetValue("SELECT " & main.selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & SqlWert(RGNr) & "' AND AuftragsKennung = 3"), 3), False, RGpath, main.selectedProfile.FOPRechnungVorlage_Druckanzahl)
                                Else
                                    frmMain.PrintWithFOP(RGNr, Ordertype.Rechnung, main.selectedProfile.GetDruckXSL(main.lc.GetValue("SELECT " & main.selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & SqlWert(RGNr) & "' AND AuftragsKennung = 3"), 3), False, RGpath, main.selectedProfile.FOPRechnungVorlage_Druckanzahl)
                                End If

                                'sicherstellen, dass Datei freigegeben ist
                                frmMain.FileInUse(RGpath)
                                ' Only a PDF that exists is linked to the invoice through
                                ' AuftragNotizKontakt and marked printed; with Ver2Iv it is also
                                ' marked bStatus_festgeschrieben. If the file is missing, no
                                ' status changes and the mail steps log that the invoice was not
                                ' found.
                                If IO.File.Exists(RGpath) Then
                                    lw.AuftragNotizKontakt(Lexware.Type.RG, RGNr, RGpath)
                                    If main.selectedProfile.Ver2Iv Then
                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1, bStatus_festgeschrieben = 1 WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                    Else
                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1 WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                    End If
                                End If

                                ' First recipient: the invoice's own Anschrift_Email. The checks
                                ' are nested so each failure gets its own log line: missing file,
                                ' empty address in the database, unreadable row, then an empty or
                                ' malformed address in the row.
                                If main.selectedProfile.mail_RG_send Then
                                    If Not String.IsNullOrEmpty(RGpath) Then
                                        If IO.File.Exists(RGpath) Then
                                            If Not String.IsNullOrEmpty(main.lc.GetValue("SELECT Anschrift_Email FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")) Then
                                                Dim arow As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                                If Not arow Is Nothing Then
                                                    If Not String.IsNullOrEmpty(arow("Anschrift_Email")) AndAlso RegexUtilities.IsValidEmail(arow("Anschrift_Email")) Then
                                                        ' The preview form is created for every valid
                                                        ' address but shown only when maillPDFOpenChk is on,
                                                        ' and then only a Yes result sends. It is closed and
                                                        ' disposed in both cases.
                                                        Dim PdfVorschau As New frmVorschau(RGpath)
                                                        If main.selectedProfile.maillPDFOpenChk = False OrElse PdfVorschau.ShowDialog() = DialogResult.Yes Then
                                                            If sendmail.Sendmail(main.selectedProfile.mail_RG_Mailfrom, arow("Anschrift_Email"), RGpath, Emailtextformatierung(main.selectedProfile.mail_RG_MailBetreff, arow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(main.selectedProfile.mail_RG_MailBody, arow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value)) Then
                                                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                                                ' A successful mail to either recipient removes the
                                                                ' need for a paper copy of this invoice.
                                                                RGdruckNotwendig = False
                                                                AddVersandLog("Rechnung " & RGNr & " wurde an den Rechnungsempfänger verschickt", frmMain.LogIcons.Success)
                                                            Else
                                                                AddVersandLog("Rechnung " & RGNr & " nicht verschickt", frmMain.LogIcons.Error)
                                                            End If
                                                        Else
                                                            AddVersandLog("Rechnung " & RGNr & " nicht verschickt", frmMain.LogIcons.Error)
                                                        End If
                                                        PdfVorschau.Close()
                                                        PdfVorschau.Dispose()
                                                    Else
                                                        ' Separates an empty address from a malformed one in
                                                        ' both the message box and the log.
                                                        If String.IsNullOrEmpty(arow("Anschrift_Email")) Then
                                                            MessageBox.Show("Rechnung " & RGNr & " kann aufgrund fehlender Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                            AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                                        Else
                                                            MessageBox.Show("Rechnung " & RGNr & " kann aufgrund fehlerhafter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                            AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, falsches Emailformat im Auftrag angegeben", frmMain.LogIcons.Error)
                                                        End If
                                                    End If
                                                Else
                                                    AddVersandLog("Rechnung " & RGNr & " kann aus Lexware nicht gelesen werden", frmMain.LogIcons.Error)
                                                End If
                                            Else
                                                AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                                ' Specialcode "1043" suppresses this message box,
                                                ' but the log entry above is still written.
                                                If Not main.selectedProfile.Specialcode.Contains("1043") Then
                                                    MessageBox.Show("Rechnung " & RGNr & " konnte aufgrund fehlender erster Mailadresse nicht versand werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                End If
                                            End If
                                        Else
                                            AddVersandLog("Rechnung " & RGNr & " konnte nicht gefunden werden", frmMain.LogIcons.Error)
                                        End If
                                    End If
                                End If

                                ' Second recipient: Anschrift_Email2 of the customer, looked up
                                ' through the invoice's KundenNr. It is sent in addition to the
                                ' first mail, not instead of it, and skips the preview.
                                If main.selectedProfile.mail2_RG_send Then
                                    If Not String.IsNullOrEmpty(RGpath) AndAlso IO.File.Exists(RGpath) Then
                                        If Not String.IsNullOrEmpty(main.lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "')")) Then
                                            ' The address is read a second time after the
                                            ' emptiness check, and this second read is the one
                                            ' used.
                                            Dim Mailadresse As String = main.lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "')")
                                            Dim arow As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                            If Not arow Is Nothing Then
                                                If Not String.IsNullOrEmpty(Mailadresse) AndAlso RegexUtilities.IsValidEmail(Mailadresse) Then
                                                    'Vorschau überspringen da schon erfolgt
                                                    If sendmail.Sendmail(main.selectedProfile.mail_RG_Mailfrom, Mailadresse, RGpath, Emailtextformatierung(main.selectedProfile.mail_RG_MailBetreff, arow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(main.selectedProfile.mail_RG_MailBody, arow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value)) Then
                                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                                        RGdruckNotwendig = False
                                                        AddVersandLog("Rechnung " & RGNr & " wurde an " & Mailadresse & " verschickt", frmMain.LogIcons.Success)
                                                    Else
                                                        AddVersandLog("Rechnung " & RGNr & " nicht an " & Mailadresse & " verschickt", frmMain.LogIcons.Error)
                                                    End If
                                                Else
                                                    If String.IsNullOrEmpty(Mailadresse) Then
                                                        MessageBox.Show("Rechnung " & RGNr & " kann aufgrund fehlender zweiter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                                    Else
                                                        MessageBox.Show("Rechnung " & RGNr & " kann aufgrund fehlerfahter zweiter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, falsches Emailformat im Auftrag angegeben", frmMain.LogIcons.Error)
                                                    End If
                                                End If
                                            Else
                                                AddVersandLog("Rechnung " & RGNr & " kann aus Lexware nicht gelesen werden", frmMain.LogIcons.Error)
                                            End If
                                        Else
                                            AddVersandLog("Rechnung " & RGNr & " konnte an zweite Mailadresse nicht versand werden, keine Adresse angegeben", frmMain.LogIcons.Info)
                                        End If
                                    End If
                                End If

                                ' With a second template configured, a further PDF with suffix
                                ' "_bl" is rendered, e.g. "Rechnung-5001_bl.pdf". RGpath then
                                ' points to it, so the print step below sends this file rather
                                ' than the mailed one.
                                If Not String.IsNullOrEmpty(main.selectedProfile.FOPRechnungVorlage2) Then
                                    RGpath = main.selectedProfile.AuftragsExPDFDirRG & "\" & Ordertype.Rechnung.ToString & "-" & RGNr & "_bl.pdf"
                                    frmMain.PrintWithFOP(RGNr, Ordertype.Rechnung, main.selectedProfile.FOPRechnungVorlage2, False, RGpath, main.selectedProfile.FOPRechnungVorlage2_Druckanzahl)
                                End If
                                ' True here only when the profile asks for paper when mail is
                                ' missing and neither mail step succeeded for this row.
                                If RGdruckNotwendig Then
                                    AddVersandLog("Gedruckte Rechnung " & RGNr & " beilegen", frmMain.LogIcons.Exclamation)
                                End If
                                ' Specialcode "1043" skips printing entirely in the conversion
                                ' mode.
                                If Not main.selectedProfile.Specialcode.Contains("1043") Then
                                    ' Picks the copy count: FOPRechnungVorlage_Druckanzahl when
                                    ' there is no second template and printing is wanted,
                                    ' FOPRechnungVorlage2_Druckanzahl otherwise. Both branches
                                    ' pass the combined print flag as the third argument. Example:
                                    ' second template set, v_chkVersandWeiterfRGPrint off and
                                    ' RGdruckNotwendig True take the Else branch with the "_bl"
                                    ' file and the Vorlage2 count.
                                    If String.IsNullOrEmpty(main.selectedProfile.FOPRechnungVorlage2) AndAlso (main.selectedProfile.v_chkVersandWeiterfRGPrint Or RGdruckNotwendig) Then
                                        frmMain.SendToPrinter(RGpath, main.selectedProfile.Printer, main.selectedProfile.v_chkVersandWeiterfRGPrint Or RGdruckNotwendig, main.selectedProfile.FOPRechnungVorlage_Druckanzahl)
                                    Else
                                        frmMain.SendToPrinter(RGpath, main.selectedProfile.Printer, main.selectedProfile.v_chkVersandWeiterfRGPrint Or RGdruckNotwendig, main.selectedProfile.FOPRechnungVorlage2_Druckanzahl)
                                    End If
                                End If
                            End If
                        Else
                            ' "(1)" marks a row that passed the filter but whose conversion
                            ' returned no usable number.
                            AddVersandLog("Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " konnte nicht zu einer Rechnung weitergeführt werden, Rechnung existiert evtl. schon (1)", frmMain.LogIcons.Error)
                        End If
                    ElseIf RGEmpfCheck(dgvVersand.Rows(i).Cells("AuftragsNr").Value, Me.cmbAuftragsart.SelectedIndex) = True AndAlso
                        Me.dgvVersand.Rows(i).Cells("Etikett").Value = True Then
                        AddVersandLog("Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " konnte nicht zu einer Rechnung weitergeführt werden, Rechnung existiert evtl. schon (2)", frmMain.LogIcons.Error)
                    End If

                    '06.05.2020 das Kontrollfeld in eine eigene Task auslagern
                    If MessageBoxtask.Status = TaskStatus.Running Then
                        MessageBoxtask.Wait()
                        MessageBoxtask = Nothing
                    Else
                        MessageBoxtask = Nothing
                    End If
                Next

            ElseIf Me.cmbAuftragsart.SelectedIndex = 3 Then
                ' Combo index 3 is treated as the invoice type, both here and in the create-only
                ' mode below.
                AddVersandLog("Aufträge können nicht zu einer Rechnung weitergeführt werden, da diese schon als Rechnung vorliegen", frmMain.LogIcons.Error)
            End If

        ElseIf main.selectedProfile.v_chkVersandcreateRG Then
            ' Create-only mode. The rows are already invoices, so each row's own AuftragsNr is
            ' used as the invoice number and RGEmpfCheck is not applied.
            If Me.cmbAuftragsart.SelectedIndex = 3 Then
                For i As Integer = 0 To Me.dgvVersand.Rows.Count - 1
                    RGdruckNotwendig = main.selectedProfile.RGdruckenWennKeineMail
                    Dim MessageBoxtask As New Task(Sub(s) MessageShow(s),
                                            "Gedruckte Rechnung beilegen")

                    ' The status query keeps the bStatus_weitergefuehrt = 0 condition of the
                    ' conversion mode.
                    If Me.dgvVersand.Rows(i).Cells("Etikett").Value = True AndAlso
                        Me.dgvVersand.Rows(i).Cells("Versandtyp").Value IsNot Nothing AndAlso
                        (WeiterbehandlungsEtiketten = True Or
                        main.lc.GetValue("SELECT bStatus_frankiert FROM FK_Auftrag WHERE bStatus_weitergefuehrt = 0 AND AuftragsKennung = '" & Me.cmbAuftragsart.SelectedIndex & "' AND AuftragsNr = '" & SqlWert(Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value) & "'") = 1) Then

                        ' A qualifying row with an empty order number is rejected through the Else
                        ' below.
                        RGNr = Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value
                        If Not String.IsNullOrEmpty(RGNr) Then
                            AddVersandLog("Rechnung " & RGNr & " wird erstellt...", frmMain.LogIcons.Info)
                            If main.selectedProfile.v_chkVersandcreateRG Then
                                RGpath = main.selectedProfile.AuftragsExPDFDirRG & "\" & Ordertype.Rechnung.ToString & "-" & RGNr & ".pdf"
                                ' Same reminder check as in the conversion mode, done before the
                                ' PDF exists.
                                If main.selectedProfile.mail_RG_send AndAlso RegexUtilities.IsValidEmail(main.lc.GetValue("SELECT Anschrift_Email FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")) = False Then
                                    MessageBoxtask.Start()
                                ElseIf main.selectedProfile.mail2_RG_send AndAlso RegexUtilities.IsValidEmail(main.lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "')")) = False Then
                                    MessageBoxtask.Start()
                                End If

                                If String.IsNullOrEmpty(main.selectedProfile.FOPRechnungVorlage2) Then
                                    ' Unlike the conversion mode, the template is
                                    ' FOPRechnungVorlage taken straight from the profile, not
                                    ' chosen per order through GetDruckXSL.
                                    frmMain.PrintWithFOP(RGNr, Ordertype.Rechnung, main.selectedProfile.FOPRechnungVorlage, False, RGpath, main.selectedProfile.FOPRechnungVorlage_Druckanzahl)
                                Else
                                    frmMain.PrintWithFOP(RGNr, Ordertype.Rechnung, main.selectedProfile.FOPRechnungVorlage, False, RGpath, main.selectedProfile.FOPRechnungVorlage_Druckanzahl)
                                End If

                                frmMain.FileInUse(RGpath)

                                ' As in the conversion mode, the link and the printed flags are
                                ' set only when the PDF file exists.
                                If IO.File.Exists(RGpath) Then
                                    lw.AuftragNotizKontakt(Lexware.Type.RG, RGNr, RGpath)
                                    If main.selectedProfile.Ver2Iv Then
                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1, bStatus_festgeschrieben = 1 WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                    Else
                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1 WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                    End If
                                End If

                                ' Mirrors the first-recipient logic of the conversion mode. The
                                ' missing-address message at the end has no Specialcode "1043"
                                ' exception here.
                                If main.selectedProfile.mail_RG_send Then
                                    If Not String.IsNullOrEmpty(RGpath) Then
                                        If IO.File.Exists(RGpath) Then
                                            If Not String.IsNullOrEmpty(main.lc.GetValue("SELECT Anschrift_Email FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")) Then
                                                Dim arow As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                                If Not arow Is Nothing Then
                                                    If Not String.IsNullOrEmpty(arow("Anschrift_Email")) AndAlso RegexUtilities.IsValidEmail(arow("Anschrift_Email")) Then
                                                        Dim PdfVorschau As New frmVorschau(RGpath)
                                                        If main.selectedProfile.maillPDFOpenChk = False OrElse PdfVorschau.ShowDialog() = DialogResult.Yes Then
                                                            If sendmail.Sendmail(main.selectedProfile.mail_RG_Mailfrom, arow("Anschrift_Email"), RGpath, Emailtextformatierung(main.selectedProfile.mail_RG_MailBetreff, arow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(main.selectedProfile.mail_RG_MailBody, arow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value)) Then
                                                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                                                RGdruckNotwendig = False
                                                                AddVersandLog("Rechnung " & RGNr & " wurde an den Rechnungsempfänger verschickt", frmMain.LogIcons.Success)
                                                            Else
                                                                AddVersandLog("Rechnung " & RGNr & " nicht verschickt", frmMain.LogIcons.Error)
                                                            End If
                                                        Else
                                                            AddVersandLog("Rechnung " & RGNr & " nicht verschickt", frmMain.LogIcons.Error)
                                                        End If
                                                        PdfVorschau.Close()
                                                        PdfVorschau.Dispose()
                                                    Else
                                                        If String.IsNullOrEmpty(arow("Anschrift_Email")) Then
                                                            MessageBox.Show("Rechnung " & RGNr & " kann aufgrund fehlender Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                            AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                                        Else
                                                            MessageBox.Show("Rechnung " & RGNr & " kann aufgrund einer fehlerhaften Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                            AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, falsches Emailformat im Auftrag angegeben", frmMain.LogIcons.Error)
                                                        End If
                                                    End If
                                                Else
                                                    AddVersandLog("Rechnung " & RGNr & " kann aus Lexware nicht gelesen werden", frmMain.LogIcons.Error)
                                                End If
                                            Else
                                                AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                                MessageBox.Show("Rechnung " & RGNr & " konnte aufgrund fehlender Mailadresse nicht versand werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            End If
                                        Else
                                            AddVersandLog("Rechnung " & RGNr & " konnte nicht gefunden werden", frmMain.LogIcons.Error)
                                        End If
                                    End If
                                End If

                                ' Second recipient as in the conversion mode: the customer's
                                ' Anschrift_Email2, no preview, and success also clears
                                ' RGdruckNotwendig.
                                If main.selectedProfile.mail2_RG_send Then
                                    If Not String.IsNullOrEmpty(RGpath) AndAlso IO.File.Exists(RGpath) Then
                                        If Not String.IsNullOrEmpty(main.lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "')")) Then
                                            Dim Mailadresse As String = main.lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "')")
                                            Dim arow As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                            If Not arow Is Nothing Then
                                                If Not String.IsNullOrEmpty(Mailadresse) AndAlso RegexUtilities.IsValidEmail(Mailadresse) Then
                                                    'Vorschau überspringen da schon erfolgt
                                                    If sendmail.Sendmail(main.selectedProfile.mail_RG_Mailfrom, Mailadresse, RGpath, Emailtextformatierung(main.selectedProfile.mail_RG_MailBetreff, arow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(main.selectedProfile.mail_RG_MailBody, arow, Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, Me.dgvVersand.Rows(i).Cells("Versandtyp").Value)) Then
                                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlWert(RGNr) & "'")
                                                        RGdruckNotwendig = False
                                                        AddVersandLog("Rechnung " & RGNr & " wurde an " & Mailadresse & " verschickt", frmMain.LogIcons.Success)
                                                    Else
                                                        AddVersandLog("Rechnung " & RGNr & " nicht an " & Mailadresse & " verschickt", frmMain.LogIcons.Error)
                                                    End If
                                                Else
                                                    If String.IsNullOrEmpty(Mailadresse) Then
                                                        MessageBox.Show("Rechnung " & RGNr & " kann aufgrund fehlender zweiter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                                    Else
                                                        MessageBox.Show("Rechnung " & RGNr & " kann aufgrund falscher zweiter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        AddVersandLog("Email der Rechnung " & RGNr & " kann nicht verschickt werden, falsches Emailformat im Auftrag angegeben", frmMain.LogIcons.Error)
                                                    End If
                                                End If
                                            Else
                                                AddVersandLog("Rechnung " & RGNr & " kann aus Lexware nicht gelesen werden", frmMain.LogIcons.Error)
                                            End If
                                        Else
                                            AddVersandLog("Rechnung " & RGNr & " wird an keine weitere Mailadresse verschickt, da keine zweite Adresse hinterlegt wurde", frmMain.LogIcons.Info)
                                        End If
                                    End If
                                End If

                                ' Same "_bl" rendering as above; RGpath switches to that file for
                                ' printing.
                                If Not String.IsNullOrEmpty(main.selectedProfile.FOPRechnungVorlage2) Then
                                    RGpath = main.selectedProfile.AuftragsExPDFDirRG & "\" & Ordertype.Rechnung.ToString & "-" & RGNr & "_bl.pdf"
                                    frmMain.PrintWithFOP(RGNr, Ordertype.Rechnung, main.selectedProfile.FOPRechnungVorlage2, False, RGpath, main.selectedProfile.FOPRechnungVorlage2_Druckanzahl)
                                End If
                                If RGdruckNotwendig Then
                                    AddVersandLog("Gedruckte Rechnung " & RGNr & " beilegen", frmMain.LogIcons.Exclamation)
                                End If
                                ' No Specialcode "1043" check here; the choice of copy count
                                ' matches the conversion mode.
                                If String.IsNullOrEmpty(main.selectedProfile.FOPRechnungVorlage2) AndAlso (main.selectedProfile.v_chkVersandWeiterfRGPrint Or RGdruckNotwendig) Then
                                    frmMain.SendToPrinter(RGpath, main.selectedProfile.Printer, main.selectedProfile.v_chkVersandWeiterfRGPrint Or RGdruckNotwendig, main.selectedProfile.FOPRechnungVorlage_Druckanzahl)
                                Else
                                    frmMain.SendToPrinter(RGpath, main.selectedProfile.Printer, main.selectedProfile.v_chkVersandWeiterfRGPrint Or RGdruckNotwendig, main.selectedProfile.FOPRechnungVorlage2_Druckanzahl)
                                End If
                            End If
                        Else
                            AddVersandLog("Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " Rechnung kann nicht erstellt werden", frmMain.LogIcons.Error)
                        End If
                    ElseIf Me.dgvVersand.Rows(i).Cells("Etikett").Value = True Then
                        ' Ticked rows failing the Versandtyp or status test only get this log
                        ' line.
                        AddVersandLog("Auftrag " & Me.dgvVersand.Rows(i).Cells("AuftragsNr").Value & " Rechnung kann nicht erstellt werden", frmMain.LogIcons.Error)
                    End If
                    '06.05.2020 das Kontrollfeld in eine eigene Task auslagern
                    If MessageBoxtask.Status = TaskStatus.Running Then
                        MessageBoxtask.Wait()
                        MessageBoxtask = Nothing
                    Else
                        MessageBoxtask = Nothing
                    End If
                Next

            ElseIf Me.cmbAuftragsart.SelectedIndex <> 3 Then
                ' Create-only mode needs the invoice type selected in the combo; other types are
                ' only logged.
                AddVersandLog("PDF der Rechnungen können nicht erstellt werden, Aufträge liegen nicht als Rechnung vor", frmMain.LogIcons.Error)
            End If
        End If

        ' Saved on every path that reaches the end, including runs where single mails, PDFs or
        ' prints failed.
        main.log.SaveLog(main.selectedProfile.Logverzeichnis & "\Versand_ " & Now.ToString("yyMMdd-HHmmss") & ".log", frmLog.LogMode.Versandmodul)
        Me.GroupBox6.Enabled = True
        ' Clears the search box and reloads the grid through RefreshDatagrid after the run.
        If noaction = True Then
            Txt_VersandAuftragsNr.Text = String.Empty
            RefreshDatagrid()
        End If

        ' When back2pack is set, the split panel's first pane is emptied and main.pack is docked
        ' into it, shown and focused on txtInput.
        If back2pack Then
            Txt_VersandAuftragsNr.Text = String.Empty
            frmMain.SplitContainer1.Panel1.Controls.Clear()
            frmMain.SplitContainer1.Panel1.Controls.Add(main.pack)
            main.pack.Dock = DockStyle.Fill
            main.pack.Show()
            main.pack.txtInput.Focus()
        End If

        '26.02.2020
        If Me.chkVersandSucheNachAuftragsNr.Checked = True Then
            Txt_VersandAuftragsNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Quotes a value for the SQL strings above. Nothing and DBNull give an empty string; anything
    ''' else goes through CStr with every single quote doubled, e.g. ab'c becomes ab''c, so a quote
    ''' cannot end the literal early. The caller supplies the surrounding quotes.
    ''' </summary>
    Private Shared Function SqlWert(ByVal wert As Object) As String
        If wert Is Nothing OrElse IsDBNull(wert) Then
            Return String.Empty
        End If
        Return CStr(wert).Replace("'", "''")
    End Function

End Class
