Imports System.Data.SqlClient
Imports System.IO
Imports LexCom.Logistik
Imports LexCom.Logistik.ZUGFeRD
Imports LexCom.ModulRechnungXML
Imports LexCom.XML
Imports Microsoft.VisualBasic.ApplicationServices

Partial Public Class frmVersand
    Inherits Form

    ''' <summary>
    ''' Turns the rows checked in the Etikett column into invoices, or takes them as invoices
    ''' already, then builds each invoice PDF with FOP, archives it, sets the print flags, mails it
    ''' to up to two addresses, prints it and logs every step. It has two passes: the first runs
    ''' when the order type index is below 3 and converts orders, the second runs for index 3 when
    ''' invoice creation is on. Both passes share the same per-invoice steps in the same order: PDF,
    ''' archive, first mail, second mail, blank copy, print.
    ''' </summary>
    Private Sub BtnVersandcreateRGonly_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnVersandcreateRGonly.Click
        ' Resets the log before the run, so the file written by SaveLog at the end holds the
        ' entries from this click.
        log.ResetLog(frmLog.LogMode.Labelmodul)

        ' Stores the current picker and order type choices in the profile, which is then
        ' serialized, so they are kept for the next start.
        selectedProfile.v_SelectiondateVon = DateTimePickerBis.Value
        selectedProfile.v_Auftragsart = cmbAuftragsart.SelectedIndex

        ' Because this flag is True and not changed in the method, the bStatus_frankiert lookup in
        ' the second pass cannot decide whether a row is processed.
        Dim destination_all_bl As Boolean = True
        ' Stays False in this method, so the switch back to the pack view at the end runs only if
        ' this assignment changes.
        Dim back2pack As Boolean = False
        ' Stays False here, so the search box is always cleared and the grid always reloaded after
        ' the run.
        Dim savetodb As Boolean = False
        ' Created but not started. It is started at most once, by the first invoice whose mail
        ' address is invalid. A Task can be started only once, which is why each Start call checks
        ' for TaskStatus.Created.
        Dim task1 As Task = New Task(Sub(a As Object) MessageShow(a), "Gedruckte Rechnung beilegen")

        ' Writes the profile to the path stored under "profil" before the long run starts.
        Serializer.SerializeProfile(selectedProfile, rw.Read("profil"))

        ' Disables the controls in GroupBox6 during the run, so the action cannot be started
        ' twice. It is enabled again after the log is saved.
        GroupBox6.Enabled = False
        AddVersandLog("Starte Weiterführen...", frmMain.LogIcons.Info)

        Dim rgNr As String
        Dim outputpath As String = String.Empty
        ' True means a printed invoice must go with the parcel because it was not mailed. Each
        ' successful mail sets it to False.
        Dim BeilageMahnNeeded As Boolean
        BeilageMahnNeeded = selectedProfile.RGdruckenWennKeineMail

        ' Indexes 0 to 2 are converted to invoices. Index 3 means the rows are invoices already
        ' and are handled by the second pass.
        If (cmbAuftragsart.SelectedIndex < 3) Then 'Es kann nur ein Angebot, eine Auftragsbesttigung oder ein Lieferschein zu einer Rechnung weitergefhrt werden
            For i As Integer = 0 To dgvVersand.Rows.Count - 1 'Für alle Datagrid Einträge
                ' Only rows checked in the Etikett column are converted. Unchecked rows are
                ' skipped without a log entry.
                If (dgvVersand.Rows(i).Cells("Etikett").Value = True) Then 'Versandetikett somit muss die LabelXML noch erstellt werden
                    ' Converts the grid order into an invoice and returns the new invoice number
                    ' as text. All later steps of this pass use that number, not the grid number.
                    rgNr = lw.Weiterfuehren1zu1LSRG(dgvVersand.Rows(i).Cells("AuftragsNr").Value, cmbAuftragsart.SelectedIndex, Lexware.Type.RG, False, pack.dgv) 'Auftrag verändern -> verändert den Xml String

                    ' An empty result or a number that is not above zero counts as a failed
                    ' conversion. For example, "0" ends up in the "(1)" log line and nothing is
                    ' printed or mailed.
                    If (Not String.IsNullOrEmpty(rgNr) AndAlso CDbl(rgNr) > 0) Then
                        ' Reset for each invoice, so a mail sent for an earlier row does not
                        ' cancel the printed enclosure of this one.
                        BeilageMahnNeeded = selectedProfile.RGdruckenWennKeineMail
                        AddVersandLog("Auftrag " & dgvVersand.Rows(i).Cells("AuftragsNr").Value & " wurde zu Rechnung " & rgNr & " weitergeführt", frmMain.LogIcons.Success)

                        ' If the first or the second mail option is on but the matching address is
                        ' invalid, the user gets the "Gedruckte Rechnung beilegen" message through
                        ' task1. The second address is checked only when the first condition is
                        ' false.
                        If selectedProfile.mail_RG_send AndAlso Not IsValidEmail(lc.GetValue("SELECT Anschrift_Email FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "'")) Then  'schaut, ob Mail überhaupt verschickt wird
                            If task1.Status = TaskStatus.Created Then task1.Start()
                        ElseIf selectedProfile.mail2_RG_send AndAlso Not IsValidEmail(lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "')")) Then  'schaut, ob Mail überhaupt verschickt wird
                            If task1.Status = TaskStatus.Created Then task1.Start()
                        End If

                        ' Everything after conversion depends on this option: PDF, archive, mail
                        ' and print. Without it, the pass only converts and logs. The path has the
                        ' form <AuftragsExPDFDirRG>\Rechnung-<rgNr>.pdf, so invoice 1005 gives
                        ' ...\Rechnung-1005.pdf.
                        If selectedProfile.v_chkVersandcreateRG Then
                            outputpath = selectedProfile.AuftragsExPDFDirRG & "\" & IPluginLP.Ordertype.Rechnung.ToString & "-" & rgNr & ".pdf"

                            If Not String.IsNullOrEmpty(selectedProfile.FOPRechnungVorlage2) Then
                                ' The profile names the order column whose value GetDruckXSL maps
                                ' to an XSL layout for invoices. The number of copies comes from
                                ' FOPRechnungVorlage_Druckanzahl.
                                frmMain.PrintWithFOP(rgNr, IPluginLP.Ordertype.Rechnung, selectedProfile.GetDruckXSL(lc.GetValue("SELECT " & selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & rgNr & "' AND AuftragsKennung = " & CInt(Lexware.Type.RG)), Lexware.Type.RG), False, outputpath, selectedProfile.FOPRechnungVorlage_Druckanzahl)
                            Else
                                frmMain.PrintWithFOP(rgNr, IPluginLP.Ordertype.Rechnung, selectedProfile.GetDruckXSL(lc.GetValue("SELECT " & selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & rgNr & "' AND AuftragsKennung = " & CInt(Lexware.Type.RG)), Lexware.Type.RG), False, outputpath, selectedProfile.FOPRechnungVorlage_Druckanzahl)
                            End If

                            frmMain.FileInUse(outputpath) ' verhindert systemabstürze, wenn die datei noch geöffnet ist

                            ' Archiving and the status update happen only when FOP has actually
                            ' written the PDF. A missing file skips them, and the mail steps below
                            ' then log that the invoice was not found.
                            If File.Exists(outputpath) Then
                                Call lw.AuftragNotizKontakt(Lexware.Type.RG, rgNr, outputpath) 'Archiv
                                ' With Ver2Iv set, the invoice is also marked festgeschrieben, not
                                ' just printed.
                                If selectedProfile.Ver2Iv = True Then
                                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1, bStatus_festgeschrieben = 1 WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "'")
                                Else
                                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1 WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "'")
                                End If
                            End If

                            'email
                            If selectedProfile.mail_RG_send AndAlso Not String.IsNullOrEmpty(outputpath) Then
                                ' The mail steps check the file again, so a failed PDF never
                                ' produces a mail without an attachment.
                                If File.Exists(outputpath) Then
                                    ' The first address is read from the invoice record. An empty
                                    ' value goes to the branch that only logs, and it also shows a
                                    ' message unless Specialcode contains "1043".
                                    If Not String.IsNullOrEmpty(lc.GetValue("SELECT Anschrift_Email FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "'")) Then  'schaut, ob Mail überhaupt verschickt wird
                                        ' The full invoice row feeds Emailtextformatierung, which
                                        ' builds the subject and the body from the profile
                                        ' templates.
                                        Dim AuftragsDaten As DataRow = lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "'")
                                        If AuftragsDaten IsNot Nothing Then

                                            ' An address that is present but rejected by
                                            ' IsValidEmail goes to the "fehlerhafter Mailadresse"
                                            ' warning, not to the missing-address warning.
                                            If Not String.IsNullOrEmpty(AuftragsDaten.Item("Anschrift_Email")) AndAlso IsValidEmail(AuftragsDaten.Item("Anschrift_Email")) Then
                                                ' The preview dialog is created for each mail but
                                                ' shown only when maillPDFOpenChk is set. OrElse
                                                ' skips ShowDialog otherwise, and Using disposes the
                                                ' dialog either way.
                                                Using previewDialog As New frmVorschau(outputpath) 'vorschau

                                                If selectedProfile.maillPDFOpenChk = False OrElse previewDialog.ShowDialog = DialogResult.Yes Then
                                                    ' The subject call passes False and the body call
                                                    ' passes True. Both get the original grid order
                                                    ' number and its Versandtyp, not the invoice number.
                                                    ' Sendmail must return True before the invoice
                                                    ' counts as mailed.
                                                    If sendmail.Sendmail(selectedProfile.mail_RG_Mailfrom, AuftragsDaten.Item("Anschrift_Email"), outputpath, Emailtextformatierung(selectedProfile.mail_RG_MailBetreff, AuftragsDaten, dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(selectedProfile.mail_RG_MailBody, AuftragsDaten, dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, dgvVersand.Rows(i).Cells("Versandtyp").Value)) = True Then
                                                        ' Sets the mailed flag only after a successful send.
                                                        ' A failed send leaves the flag as it was.
                                                        lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "'")

                                                        ' A mailed invoice needs no printed copy in the
                                                        ' parcel. This affects the log line and the print
                                                        ' decision below.
                                                        BeilageMahnNeeded = False
                                                        AddVersandLog("Rechnung " & rgNr & " wurde an den Rechnungsempfänger verschickt", frmMain.LogIcons.Success)
                                                    Else
                                                        AddVersandLog("Rechnung " & rgNr & " nicht verschickt", frmMain.LogIcons.Error)
                                                    End If
                                                Else
                                                    ' Reached when the preview was shown and not
                                                    ' answered with Yes. The invoice is then logged as
                                                    ' not sent and still counts as needing a printed
                                                    ' enclosure.
                                                    AddVersandLog("Rechnung " & rgNr & " nicht verschickt", frmMain.LogIcons.Error)
                                                End If
                                                End Using

                                            ElseIf String.IsNullOrEmpty(AuftragsDaten.Item("Anschrift_Email")) Then

                                                MessageBox.Show("Rechnung " & rgNr & " kann aufgrund fehlender Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                            Else
                                                MessageBox.Show("Rechnung " & rgNr & " kann aufgrund fehlerhafter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, falsches Emailformat im Auftrag angegeben", frmMain.LogIcons.Error)
                                            End If

                                        Else
                                            ' The address query found a value but the full row
                                            ' could not be read, so no mail is attempted.
                                            AddVersandLog("Rechnung " & rgNr & " kann aus Lexware nicht gelesen werden", frmMain.LogIcons.Error)
                                        End If
                                    Else
                                        AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                        ' Specialcode "1043" suppresses only the message box. The
                                        ' error log entry above is still written.
                                        If Not selectedProfile.Specialcode.Contains("1043") Then
                                            MessageBox.Show("Rechnung " & rgNr & " konnte aufgrund fehlender erster Mailadresse nicht versand werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        End If
                                    End If
                                Else
                                    ' The PDF is missing at mail time, so neither address is
                                    ' mailed.
                                    AddVersandLog("Rechnung " & rgNr & " konnte nicht gefunden werden", frmMain.LogIcons.Error)
                                End If
                            End If

                            'Email2 checken
                            If selectedProfile.mail2_RG_send AndAlso Not String.IsNullOrEmpty(outputpath) AndAlso File.Exists(outputpath) Then
                                ' The second address is stored on the customer, not on the
                                ' invoice. It is found through the invoice's KundenNr. The same
                                ' lookup runs again below to get the value.
                                If Not String.IsNullOrEmpty(lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "')")) Then  'schaut, ob Mail überhaupt verschickt wird
                                    ' This row is used only for the mail text templates.
                                    Dim AuftragsDaten2 As DataRow = lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "'")
                                    Dim mailadresse As String = lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "')")

                                    If AuftragsDaten2 IsNot Nothing Then
                                        ' Unlike the first address, this send shows no preview
                                        ' dialog. The same success flag and enclosure reset apply,
                                        ' so a successful mail to either address is enough.
                                        If Not String.IsNullOrEmpty(mailadresse) AndAlso IsValidEmail(mailadresse) Then
                                            If sendmail.Sendmail(selectedProfile.mail_RG_Mailfrom, mailadresse, outputpath, Emailtextformatierung(selectedProfile.mail_RG_MailBetreff, AuftragsDaten2, dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(selectedProfile.mail_RG_MailBody, AuftragsDaten2, dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, dgvVersand.Rows(i).Cells("Versandtyp").Value)) = True Then
                                                lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNr & "'")

                                                BeilageMahnNeeded = False

                                                AddVersandLog("Rechnung " & rgNr & " wurde an " & mailadresse & " verschickt", frmMain.LogIcons.Success)
                                            Else
                                                AddVersandLog("Rechnung " & rgNr & " nicht an " & mailadresse & " verschickt", frmMain.LogIcons.Error)
                                            End If
                                        ElseIf String.IsNullOrEmpty(mailadresse) Then
                                            MessageBox.Show("Rechnung " & rgNr & " kann aufgrund fehlender zweiter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                        Else
                                            MessageBox.Show("Rechnung " & rgNr & " kann aufgrund fehlerfahter zweiter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, falsches Emailformat im Auftrag angegeben", frmMain.LogIcons.Error)
                                        End If
                                    Else
                                        AddVersandLog("Rechnung " & rgNr & " kann aus Lexware nicht gelesen werden", frmMain.LogIcons.Error)
                                    End If
                                Else
                                    ' A missing second address is logged only as information,
                                    ' because this address is optional.
                                    AddVersandLog("Rechnung " & rgNr & " konnte an zweite Mailadresse nicht versand werden, keine Adresse angegeben", frmMain.LogIcons.Info)
                                End If
                            End If

                            'Blanko nachdruck
                            If Not String.IsNullOrEmpty(selectedProfile.FOPRechnungVorlage2) Then
                                ' From here on, outputpath points to the blank copy, for example
                                ' ...\Rechnung-1005_bl.pdf. The print step below therefore uses
                                ' this file whenever a second template is set.
                                outputpath = selectedProfile.AuftragsExPDFDirRG & "\" & IPluginLP.Ordertype.Rechnung.ToString & "-" & rgNr & "_bl.pdf"
                                ' The blank copy uses FOPRechnungVorlage2 directly as its layout,
                                ' with its own number of copies.
                                frmMain.PrintWithFOP(rgNr, IPluginLP.Ordertype.Rechnung, selectedProfile.FOPRechnungVorlage2, False, outputpath, selectedProfile.FOPRechnungVorlage2_Druckanzahl)

                            End If

                            'Print
                            If BeilageMahnNeeded = True Then
                                ' This warning is logged whether or not the print below actually
                                ' sends the enclosure.
                                AddVersandLog("Gedruckte Rechnung " & rgNr & " beilegen", frmMain.LogIcons.Exclamation)
                            End If

                            ' Without a second template, the main PDF is printed with the main
                            ' number of copies. The third argument passes the same print decision
                            ' (print option set or enclosure needed) to SendToPrinter in both
                            ' branches.
                            If String.IsNullOrEmpty(selectedProfile.FOPRechnungVorlage2) AndAlso (selectedProfile.v_chkVersandWeiterfRGPrint Or BeilageMahnNeeded = True) Then
                                frmMain.SendToPrinter(outputpath, selectedProfile.Printer, selectedProfile.v_chkVersandWeiterfRGPrint Or BeilageMahnNeeded = True, selectedProfile.FOPRechnungVorlage_Druckanzahl)
                            Else
                                ' Reached when a second template exists, where outputpath is the
                                ' _bl.pdf with its own number of copies. It is also reached when
                                ' neither print option nor enclosure applies, where the third
                                ' argument is False.
                                frmMain.SendToPrinter(outputpath, selectedProfile.Printer, selectedProfile.v_chkVersandWeiterfRGPrint Or BeilageMahnNeeded = True, selectedProfile.FOPRechnungVorlage2_Druckanzahl)
                            End If
                        End If
                    Else
                        ' The conversion returned no usable invoice number, so this row gets no
                        ' PDF, mail or print.
                        AddVersandLog("Auftrag " & dgvVersand.Rows(i).Cells("AuftragsNr").Value & " konnte nicht zu einer Rechnung weitergeführt werden (1)", frmMain.LogIcons.Error)
                    End If

                ElseIf (dgvVersand.Rows(i).Cells("Etikett").Value = True) Then
                    AddVersandLog("Auftrag " & dgvVersand.Rows(i).Cells("AuftragsNr").Value & " konnte nicht zu einer Rechnung weitergeführt werden (2)", frmMain.LogIcons.Error)
                End If
            Next i
        ElseIf cmbAuftragsart.SelectedIndex = 3 Then
            ' Invoices cannot be converted again. The second pass below still runs for index 3
            ' when invoice creation is on.
            AddVersandLog("Aufträge können nicht zu einer Rechnung weitergeführt werden, da diese schon als Rechnung vorliegen", frmMain.LogIcons.Error)
        End If

        ' In this pass the grid rows are invoices already, so the grid number is used as the
        ' invoice number and no conversion takes place.
        If cmbAuftragsart.SelectedIndex = 3 AndAlso selectedProfile.v_chkVersandcreateRG Then 'Rechnung erstellen
            For i As Integer = 0 To dgvVersand.Rows.Count - 1
                ' A row is processed only when its Etikett cell is checked and its Versandtyp cell
                ' holds a value. Or evaluates both sides, so the bStatus_frankiert query runs for
                ' each checked row.
                If dgvVersand.Rows(i).Cells("Etikett").Value = True AndAlso dgvVersand.Rows(i).Cells("Versandtyp").Value IsNot Nothing AndAlso (destination_all_bl Or lc.GetValue("SELECT bStatus_frankiert FROM FK_Auftrag WHERE bStatus_weitergefuehrt = 0 AND AuftragsKennung = '" & cmbAuftragsart.SelectedIndex & "' AND AuftragsNr = '" & Convert.ToString(dgvVersand.Rows(i).Cells("AuftragsNr").Value).Replace("'", "''") & "'") = 1) Then 'Versandetikett somit muss die LabelXML noch erstellt werden und versandeti
                    rgNr = dgvVersand.Rows(i).Cells("AuftragsNr").Value

                    If Not String.IsNullOrEmpty(rgNr) Then
                        ' The quoted form, with apostrophes doubled, is used in every SQL string
                        ' of this pass. The raw number is used for logs and file names.
                        Dim rgNrSql As String = rgNr.Replace("'", "''")
                        ' Reset for each invoice, for the same reason as in the first pass.
                        BeilageMahnNeeded = selectedProfile.RGdruckenWennKeineMail
                        AddVersandLog("Rechnung " & rgNr & " wird erstellt...", frmMain.LogIcons.Info)

                        If selectedProfile.v_chkVersandcreateRG Then
                            outputpath = selectedProfile.AuftragsExPDFDirRG & "\" & IPluginLP.Ordertype.Rechnung.ToString & "-" & rgNr & ".pdf"

                            ' This is the same invalid-address check as in the first pass. It
                            ' shows the enclosure message at most once in the whole click, since
                            ' task1 can be started only once.
                            If selectedProfile.mail_RG_send AndAlso Not IsValidEmail(lc.GetValue("SELECT Anschrift_Email FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "'")) Then  'schaut, ob Mail überhaupt verschickt wird
                                If task1.Status = TaskStatus.Created Then task1.Start()
                            ElseIf selectedProfile.mail2_RG_send AndAlso Not IsValidEmail(lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "')")) Then  'schaut, ob Mail überhaupt verschickt wird
                                If task1.Status = TaskStatus.Created Then task1.Start()
                            End If

                            If String.IsNullOrEmpty(selectedProfile.FOPRechnungVorlage2) Then
                                ' Unlike the first pass, this layout is the fixed
                                ' FOPRechnungVorlage, not one chosen by an order column. Both
                                ' branches make the same call.
                                frmMain.PrintWithFOP(rgNr, IPluginLP.Ordertype.Rechnung, selectedProfile.FOPRechnungVorlage, False, outputpath, selectedProfile.FOPRechnungVorlage_Druckanzahl)
                            Else
                                frmMain.PrintWithFOP(rgNr, IPluginLP.Ordertype.Rechnung, selectedProfile.FOPRechnungVorlage, False, outputpath, selectedProfile.FOPRechnungVorlage_Druckanzahl)
                            End If

                            ' Called before File.Exists, as in the first pass.
                            frmMain.FileInUse(outputpath)

                            If File.Exists(outputpath) Then
                                ' Only a PDF that exists is archived against the invoice, and only
                                ' then are the status flags set.
                                Call lw.AuftragNotizKontakt(Lexware.Type.RG, rgNr, outputpath) 'Archiv
                                If selectedProfile.Ver2Iv = True Then
                                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1, bStatus_festgeschrieben = 1 WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "'")
                                Else
                                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1 WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "'")
                                End If

                            End If

                            'email
                            If selectedProfile.mail_RG_send AndAlso Not String.IsNullOrEmpty(outputpath) Then
                                If File.Exists(outputpath) Then
                                    ' An empty first address always shows the warning here. The
                                    ' Specialcode "1043" exception of the first pass is not used
                                    ' in this pass.
                                    If Not String.IsNullOrEmpty(lc.GetValue("SELECT Anschrift_Email FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "'")) Then  'schaut, ob Mail überhaupt verschickt wird
                                        Dim AuftragsDaten As DataRow = lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "'")

                                        If AuftragsDaten IsNot Nothing Then
                                            If Not String.IsNullOrEmpty(AuftragsDaten.Item("Anschrift_Email")) AndAlso IsValidEmail(AuftragsDaten.Item("Anschrift_Email")) Then
                                                ' The preview is shown only when maillPDFOpenChk is
                                                ' set. Answering anything other than Yes leads to
                                                ' the "nicht verschickt" log entry.
                                                Using previewDialog As New frmVorschau(outputpath) 'vorschau

                                                If selectedProfile.maillPDFOpenChk = False OrElse previewDialog.ShowDialog = DialogResult.Yes Then
                                                    ' The grid number and the invoice number are the
                                                    ' same in this pass, so the text templates get the
                                                    ' invoice number.
                                                    If sendmail.Sendmail(selectedProfile.mail_RG_Mailfrom, AuftragsDaten.Item("Anschrift_Email"), outputpath, Emailtextformatierung(selectedProfile.mail_RG_MailBetreff, AuftragsDaten, dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(selectedProfile.mail_RG_MailBody, AuftragsDaten, dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, dgvVersand.Rows(i).Cells("Versandtyp").Value)) = True Then
                                                        lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "'")
                                                        ' A successful mail means no printed copy is needed
                                                        ' in the parcel.
                                                        BeilageMahnNeeded = False
                                                        AddVersandLog("Rechnung " & rgNr & " wurde an den Rechnungsempfänger verschickt", frmMain.LogIcons.Success)
                                                    Else
                                                        AddVersandLog("Rechnung " & rgNr & " nicht verschickt", frmMain.LogIcons.Error)
                                                    End If
                                                Else
                                                    AddVersandLog("Rechnung " & rgNr & " nicht verschickt", frmMain.LogIcons.Error)
                                                End If
                                                End Using

                                            ElseIf String.IsNullOrEmpty(AuftragsDaten.Item("Anschrift_Email")) Then
                                                MessageBox.Show("Rechnung " & rgNr & " kann aufgrund fehlender Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                            Else
                                                MessageBox.Show("Rechnung " & rgNr & " kann aufgrund einer fehlerhaften Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, falsches Emailformat im Auftrag angegeben", frmMain.LogIcons.Error)
                                            End If
                                        Else
                                            AddVersandLog("Rechnung " & rgNr & " kann aus Lexware nicht gelesen werden", frmMain.LogIcons.Error)
                                        End If
                                    Else
                                        AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                        ' This warning always appears in this pass when the
                                        ' invoice has no first address.
                                        MessageBox.Show("Rechnung " & rgNr & " konnte aufgrund fehlender Mailadresse nicht versand werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End If
                                Else
                                    AddVersandLog("Rechnung " & rgNr & " konnte nicht gefunden werden", frmMain.LogIcons.Error)
                                End If
                            End If

                            'email 2
                            If selectedProfile.mail2_RG_send AndAlso Not String.IsNullOrEmpty(outputpath) AndAlso File.Exists(outputpath) Then
                                ' The second address again comes from the customer record through
                                ' the invoice's KundenNr and is read twice.
                                If Not String.IsNullOrEmpty(lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "')")) Then  'schaut, ob Mail überhaupt verschickt wird
                                    Dim AuftragsDaten2 As DataRow = lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "'")
                                    Dim mailadresse As String = lc.GetValue("SELECT Anschrift_Email2 FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "')")

                                    If AuftragsDaten2 IsNot Nothing Then
                                        ' Sent without a preview. On success, the invoice is
                                        ' flagged as mailed and the printed enclosure is no longer
                                        ' needed.
                                        If Not String.IsNullOrEmpty(mailadresse) AndAlso IsValidEmail(mailadresse) Then
                                            If sendmail.Sendmail(selectedProfile.mail_RG_Mailfrom, mailadresse, outputpath, Emailtextformatierung(selectedProfile.mail_RG_MailBetreff, AuftragsDaten2, dgvVersand.Rows(i).Cells("AuftragsNr").Value, False, dgvVersand.Rows(i).Cells("Versandtyp").Value), Emailtextformatierung(selectedProfile.mail_RG_MailBody, AuftragsDaten2, dgvVersand.Rows(i).Cells("AuftragsNr").Value, True, dgvVersand.Rows(i).Cells("Versandtyp").Value)) = True Then
                                                lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gemailt = 1 WHERE AuftragsKennung = " & CInt(Lexware.Type.RG) & " AND AuftragsNr = '" & rgNrSql & "'")

                                                BeilageMahnNeeded = False

                                                AddVersandLog("Rechnung " & rgNr & " wurde an " & mailadresse & " verschickt", frmMain.LogIcons.Success)
                                            Else
                                                AddVersandLog("Rechnung " & rgNr & " nicht an " & mailadresse & " verschickt", frmMain.LogIcons.Error)
                                            End If
                                        ElseIf String.IsNullOrEmpty(mailadresse) Then
                                            MessageBox.Show("Rechnung " & rgNr & " kann aufgrund fehlender zweiter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, keine Emailadresse im Auftrag angegeben", frmMain.LogIcons.Error)
                                        Else
                                            MessageBox.Show("Rechnung " & rgNr & " kann aufgrund falscher zweiter Mailadresse nicht versendet werden", "keine Mailadresse hinterlegt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            AddVersandLog("Email der Rechnung " & rgNr & " kann nicht verschickt werden, falsches Emailformat im Auftrag angegeben", frmMain.LogIcons.Error)
                                        End If
                                    Else
                                        AddVersandLog("Rechnung " & rgNr & " kann aus Lexware nicht gelesen werden", frmMain.LogIcons.Error)
                                    End If
                                Else
                                    ' Only information: no second address is stored for the
                                    ' customer.
                                    AddVersandLog("Rechnung " & rgNr & " wird an keine weitere Mailadresse verschickt, da keine zweite Adresse hinterlegt wurde", frmMain.LogIcons.Info)
                                End If
                            End If

                            'Blanko nachdruck
                            If Not String.IsNullOrEmpty(selectedProfile.FOPRechnungVorlage2) Then
                                ' This overwrites outputpath, so the print step below uses the
                                ' blank copy when a second template exists.
                                outputpath = selectedProfile.AuftragsExPDFDirRG & "\" & IPluginLP.Ordertype.Rechnung.ToString & "-" & rgNr & "_bl.pdf"
                                frmMain.PrintWithFOP(rgNr, IPluginLP.Ordertype.Rechnung, selectedProfile.FOPRechnungVorlage2, False, outputpath, selectedProfile.FOPRechnungVorlage2_Druckanzahl)
                            End If

                            'Print
                            If BeilageMahnNeeded = True Then
                                ' This marks the invoice for the packer whether or not the printer
                                ' call below prints it.
                                AddVersandLog("Gedruckte Rechnung " & rgNr & " beilegen", frmMain.LogIcons.Exclamation)
                            End If
                            ' The same print choice as in the first pass: the main PDF with the
                            ' main number of copies only when no second template is set.
                            If String.IsNullOrEmpty(selectedProfile.FOPRechnungVorlage2) AndAlso (selectedProfile.v_chkVersandWeiterfRGPrint Or BeilageMahnNeeded = True) Then
                                frmMain.SendToPrinter(outputpath, selectedProfile.Printer, selectedProfile.v_chkVersandWeiterfRGPrint Or BeilageMahnNeeded = True, selectedProfile.FOPRechnungVorlage_Druckanzahl)
                            Else
                                ' With a second template, the _bl.pdf is printed with
                                ' FOPRechnungVorlage2_Druckanzahl. Otherwise the print flag is
                                ' False.
                                frmMain.SendToPrinter(outputpath, selectedProfile.Printer, selectedProfile.v_chkVersandWeiterfRGPrint Or BeilageMahnNeeded = True, selectedProfile.FOPRechnungVorlage2_Druckanzahl)
                            End If
                        End If
                    Else
                        ' Reached when the grid number of a checked row is empty.
                        AddVersandLog("Auftrag " & dgvVersand.Rows(i).Cells("AuftragsNr").Value & " Rechnung kann nicht erstellt werden", frmMain.LogIcons.Error)
                    End If
                ElseIf dgvVersand.Rows(i).Cells("Etikett").Value = True Then
                    AddVersandLog("Auftrag " & dgvVersand.Rows(i).Cells("AuftragsNr").Value & " Rechnung kann nicht erstellt werden", frmMain.LogIcons.Error)
                End If
            Next i
        End If
        ' Waits only if the message task is still running, which holds the UI thread until
        ' MessageShow returns, before the log is saved.
        If task1.Status = TaskStatus.Running Then
            task1.Wait()
        End If

        ' The file name is "Versand_ " with a space, followed by the time in yyMMdd-HHmmss format,
        ' so each run writes a new file in the profile's log folder.
        log.SaveLog(selectedProfile.Logverzeichnis & "\Versand_ " & Now.ToString("yyMMdd-HHmmss") & ".log", frmLog.LogMode.Versandmodul)

        ' Enabled again only here, at the normal end of the method.
        GroupBox6.Enabled = True

        ' Clears the search box and reloads the grid, so the processed rows are shown with their
        ' new status.
        If savetodb = False Then
            Txt_VersandAuftragsNr.Text = String.Empty
            RefreshDatagrid()
        End If

        ' Puts the pack control back into the left panel of frmMain, fills the panel with it and
        ' places the cursor in its input box.
        If back2pack Then
            Txt_VersandAuftragsNr.Text = String.Empty
            frmMain.SplitContainer1.Panel1.Controls.Clear()
            frmMain.SplitContainer1.Panel1.Controls.Add(pack)
            pack.Dock = DockStyle.Fill
            pack.Show()
            pack.txtInput.Focus()
        End If

        ' In search-by-number mode, focus returns to the search box, ready for the next scan.
        If chkVersandSucheNachAuftragsNr.Checked Then
            Txt_VersandAuftragsNr.Focus()
        End If
    End Sub

End Class
