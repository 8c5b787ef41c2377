' Runs the shipping close-out for the carrier chosen in cmbAbschluss over the picked date range,
' and handles order-number entry and PDF preview on the shipping panel. Four helpers build the
' confirmation text and GetAbschluss loads the rows, all with the same filter: contact remarks
' starting with "Versand-ID <carrier>", not yet marked 'Paketdienst', linked to an order and dated
' from the first day 00:00:00.000 to the last day 23:59:59.999. On confirmation the rows are
' exported to XML, rendered to a PDF by java/FOP with a carrier-specific XSL and printed. Once the
' user confirms the printout, every contact row is marked so that the shared filter leaves it out
' of the next close-out.
Imports System.Runtime.InteropServices
Imports System.Xml
Imports RestSharp
Imports s2industries.ZUGFeRD

Partial Public Class frmVersand
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All four preview queries run before the user answers, so the dialog shows the counts and
    ''' lists as they stand at that moment.
    ''' </summary>
    Private Sub btnAbschluss_Click(sender As Object, e As EventArgs) Handles btnAbschluss.Click

        If MessageBox.Show("Insgesamt können im Zeitraum von " & DateTimePickerVon.Value.ToString("dd.MM.yyyy") & " bis " & DateTimePickerBis.Value.ToString("dd.MM.yyyy") & " " & GetAbschlussAuftragsNrCount() & " Vorgänge mit " & GetAbschlussPaketCount() & " Paketen abgeschlossen werden" & vbNewLine & vbNewLine & "Vorgangssliste:" & vbNewLine & GetAbschlussAuftragsNrListe() & vbNewLine & vbNewLine & "Paketliste:" & vbNewLine & GetAbschlussPaketListe(), "Abschluss?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            ' Loaded only after the Yes answer; these same rows, through their lID column, are the
            ' ones marked at the end.
            Dim tblAbschluss As DataTable = GetAbschluss()

            Dim oPDFProcess As New Process
            Dim xmlFileName As String
            ' One timestamp feeds both the XML export and the PDF name; for the name, colons and
            ' the space are removed, so the pattern "dd.MM.yyyy HH:mm:ss" becomes
            ' "dd.MM.yyyyHHmmss".
            Dim timestamp As String = Now.ToString("dd.MM.yyyy HH:mm:ss")

            Try

                ' Erstelle XML für die XSL Transformation des Versandabschlusses
                xmlFileName = ExportVersandabschlussXML(tblAbschluss, cmbAbschluss.SelectedItem, timestamp)

                ' Exit Sub inside the Try still runs the Finally block, so the unstarted process
                ' object is disposed.
                If Not IO.File.Exists(xmlFileName) Then
                    AddVersandLog("eine Datendatei für die Druckvorlage konnte nicht erstellt werden", frmMain.LogIcons.Error)
                    Exit Sub
                End If

                ' The template is looked up in the startup directory, with the selected combo text
                ' appended directly, i.e. "Versandabschluss" & item & ".xsl".
                If Not IO.File.Exists(Application.StartupPath & "\Versandabschluss" & cmbAbschluss.SelectedItem & ".xsl") Then
                    AddVersandLog("eine Druckvorlage 'Versandabschluss" & cmbAbschluss.SelectedItem & ".xsl' für den Versandabschluss " & cmbAbschluss.SelectedItem & " ist nicht hinterlegt", frmMain.LogIcons.Error)
                Else

                    AddVersandLog("Druckdatei erfolgreich erstellt, " & xmlFileName, frmMain.LogIcons.Success)

                    oPDFProcess.StartInfo.FileName = "java"
                    ' fop.jar, fop.xconf and the .xsl are given as relative paths, so they resolve
                    ' against the working directory; every backslash in the whole argument string,
                    ' the XML path included, is swapped for the platform separator.
                    oPDFProcess.StartInfo.Arguments = ("-jar fop.jar -c fop.xconf -xsl ""Versandabschluss" & cmbAbschluss.SelectedItem & ".xsl"" -xml """ & xmlFileName & """ -pdf """ & selectedProfile.AuftragsExPDFDir & "\Versandabschluss" & cmbAbschluss.SelectedItem & "-" & timestamp.Replace(":", "").Replace(" ", "") & ".pdf""").Replace("\", IO.Path.DirectorySeparatorChar)
                    oPDFProcess.StartInfo.ErrorDialog = True
                    oPDFProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

                    AddVersandLog("Datei " & selectedProfile.AuftragsExPDFDir & "\Versandabschluss" & cmbAbschluss.SelectedItem & "-" & timestamp.Replace(":", "").Replace(" ", "") & ".pdf wird erstellt", frmMain.LogIcons.Info)
                    oPDFProcess.Start()
                    ' Waits at most 30 seconds. Logging and printing go ahead only when the
                    ' process has ended in time with exit code 0.
                    If Not oPDFProcess.WaitForExit(30000) OrElse oPDFProcess.ExitCode <> 0 Then
                        ' The throw jumps to the Catch block, so the PDF is neither logged as
                        ' created nor printed, and no rows are marked.
                        Throw New Exception("java/FOP wurde nicht rechtzeitig oder nicht erfolgreich beendet")
                    End If
                    AddVersandLog("Datei " & selectedProfile.AuftragsExPDFDir & "\Versandabschluss" & cmbAbschluss.SelectedItem & "-" & timestamp.Replace(":", "").Replace(" ", "") & ".pdf erstellt", frmMain.LogIcons.Success)

                    ' The path here repeats the -pdf expression from the FOP arguments; both must
                    ' stay identical or the printer gets a file that does not exist.
                    frmMain.SendToPrinter(selectedProfile.AuftragsExPDFDir & "\Versandabschluss" & cmbAbschluss.SelectedItem & "-" & timestamp.Replace(":", "").Replace(" ", "") & ".pdf", selectedProfile.v_Versandabschluss_Printer, selectedProfile.v_Versandabschluss_Print, 1)
                    ' Blocks the UI thread for half a second before the print confirmation
                    ' appears.
                    Threading.Thread.Sleep(500)

                    ' Answering No leaves every row unmarked, so the same shipments show up again
                    ' in the next close-out.
                    If MessageBox.Show("wurde die Liste erfolgreich gedruckt?" & vbNewLine & vbNewLine & "alle gedruckten Aufträge werden nach Bestätigung markiert und werden beim nächsten Versandabschluss nicht mehr berücksichtigt", "Bestätigung", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        For Each row As DataRow In tblAbschluss.Rows
                            ' One UPDATE per row; a contact linked to several orders appears in
                            ' several rows and is simply set to the same value again.
                            lc.ExecuteNonQuery("UPDATE FK_Kontakt SET szAnsprechpartner = 'Paketdienst' WHERE lID = '" & row.Item("lID") & "'")
                        Next
                    End If

                    If selectedProfile.DocumentAutoopen Then

                    End If

                End If

            Catch ex As Exception
                ' Reached by any exception in the Try, whether from the XML export, the process
                ' start, the timeout check, printing or the updates, though the first message
                ' always names FOP.
                AddVersandLog("FOP PDF Erzeugung fehlgeschlagen, Versandabschluss" & cmbAbschluss.SelectedItem & "-" & timestamp.Replace(":", "").Replace(" ", ""), frmMain.LogIcons.Error)
                AddVersandLog(ex.Message, frmMain.LogIcons.Error)

            Finally
                oPDFProcess.Dispose()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Joins the distinct VorgangNr values of the filtered rows with ", "; returns an empty string
    ''' when the query yields no table.
    ''' </summary>
    Private Function GetAbschlussAuftragsNrListe() As String

        Dim tbl As DataTable = lc.GetTable("SELECT DISTINCT(a.VorgangNr) AS AuftragsNr FROM FK_Kontakt k, FK_AuftragNotizKontakt nk, FK_Auftrag a WHERE k.szBemerkung LIKE 'Versand-ID " & cmbAbschluss.SelectedItem & "%' AND (k.szAnsprechpartner <> 'Paketdienst' OR k.szAnsprechpartner IS NULL) AND nk.lKontaktID = k.lID AND nk.lAuftragID = a.SheetNr AND k.tsKontakt >= '" & DateTimePickerVon.Value.ToString("yyyy-MM-dd 00:00:00.000") & "' AND k.tsKontakt <= '" & DateTimePickerBis.Value.ToString("yyyy-MM-dd 23:59:59.999") & "' ORDER BY a.VorgangNr")

        GetAbschlussAuftragsNrListe = String.Empty

        If Not tbl Is Nothing Then
            For Each row As DataRow In tbl.Rows
                ' The separator goes in only once something has been collected, e.g. rows 101 and
                ' 102 give "101, 102".
                If Not String.IsNullOrEmpty(GetAbschlussAuftragsNrListe) Then
                    GetAbschlussAuftragsNrListe &= ", "
                End If
                GetAbschlussAuftragsNrListe &= row.Item("AuftragsNr")
            Next
        End If

    End Function

    ''' <summary>
    ''' Counts distinct AuftragsNr values, whereas the list above shows VorgangNr; CInt turns the
    ''' scalar result into an Integer.
    ''' </summary>
    Private Function GetAbschlussAuftragsNrCount() As Integer

        Return CInt(lc.GetValue("SELECT COUNT(DISTINCT(a.AuftragsNr)) FROM FK_Kontakt k, FK_AuftragNotizKontakt nk, FK_Auftrag a WHERE k.szBemerkung LIKE 'Versand-ID " & cmbAbschluss.SelectedItem & "%' AND (k.szAnsprechpartner <> 'Paketdienst' OR k.szAnsprechpartner IS NULL) AND nk.lKontaktID = k.lID AND nk.lAuftragID = a.SheetNr AND k.tsKontakt >= '" & DateTimePickerVon.Value.ToString("yyyy-MM-dd 00:00:00.000") & "' AND k.tsKontakt <= '" & DateTimePickerBis.Value.ToString("yyyy-MM-dd 23:59:59.999") & "'"))

    End Function

    ''' <summary>
    ''' Counts joined rows, i.e. one per contact-and-order pair, so each matching remark counts as
    ''' one package.
    ''' </summary>
    Private Function GetAbschlussPaketCount() As Integer

        Return CInt(lc.GetValue("SELECT COUNT(a.AuftragsNr) FROM FK_Kontakt k, FK_AuftragNotizKontakt nk, FK_Auftrag a WHERE k.szBemerkung LIKE 'Versand-ID " & cmbAbschluss.SelectedItem & "%' AND (k.szAnsprechpartner <> 'Paketdienst' OR k.szAnsprechpartner IS NULL) AND nk.lKontaktID = k.lID AND nk.lAuftragID = a.SheetNr AND k.tsKontakt >= '" & DateTimePickerVon.Value.ToString("yyyy-MM-dd 00:00:00.000") & "' AND k.tsKontakt <= '" & DateTimePickerBis.Value.ToString("yyyy-MM-dd 23:59:59.999") & "'"))

    End Function

    ''' <summary>
    ''' Builds the package part of the confirmation text from the remarks, ordered by AuftragsNr and
    ''' joined with ", ".
    ''' </summary>
    Private Function GetAbschlussPaketListe() As String

        Dim tbl As DataTable = lc.GetTable("SELECT k.szBemerkung FROM FK_Kontakt k, FK_AuftragNotizKontakt nk, FK_Auftrag a WHERE k.szBemerkung LIKE 'Versand-ID " & cmbAbschluss.SelectedItem & "%' AND (k.szAnsprechpartner <> 'Paketdienst' OR k.szAnsprechpartner IS NULL) AND nk.lKontaktID = k.lID AND nk.lAuftragID = a.SheetNr AND k.tsKontakt >= '" & DateTimePickerVon.Value.ToString("yyyy-MM-dd 00:00:00.000") & "' AND k.tsKontakt <= '" & DateTimePickerBis.Value.ToString("yyyy-MM-dd 23:59:59.999") & "' ORDER BY a.AuftragsNr")

        GetAbschlussPaketListe = String.Empty

        If Not tbl Is Nothing Then
            For Each row As DataRow In tbl.Rows
                If Not String.IsNullOrEmpty(GetAbschlussPaketListe) Then
                    GetAbschlussPaketListe &= ", "
                End If
                ' Replace removes the "Versand-ID <carrier>" prefix wherever it occurs; anything
                ' from "Tracking-URL" onward is cut off, so "Versand-ID X 123 Tracking-URL …"
                ' becomes "123".
                Dim sz As String = row.Item("szBemerkung").ToString.Replace("Versand-ID " & cmbAbschluss.SelectedItem, "").Trim
                If sz.Contains("Tracking-URL") Then sz = sz.Substring(0, sz.IndexOf("Tracking-URL")).Trim
                GetAbschlussPaketListe &= sz
                ' The length check comes after appending, so the text can exceed 1000 characters
                ' by one entry plus " ..." before the loop stops.
                If GetAbschlussPaketListe.Length > 1000 Then
                    GetAbschlussPaketListe &= " ..."
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Uses the same filter as the preview helpers but adds the address columns: Name joins first
    ''' name and surname with a space, and Strasse joins street and house number. Rows are sorted by
    ''' AuftragsNr, then by remark, and lID is needed for the marking UPDATE.
    ''' </summary>
    Private Function GetAbschluss() As DataTable

        GetAbschluss = lc.GetTable("SELECT k.szBemerkung, k.lID, a.Konditionen_Lieferart, a.AuftragsNr, a.AuftragsKennung, " &
                                    "a.Anschrift_Firma, a.Anschrift_Land, a.Anschrift_Ort, a.Anschrift_Plz, a.Anschrift_Vorname + ' ' + a.Anschrift_Name AS Name, " &
                                    "a.Anschrift_Ansprech, a.Anschrift_Zusatz, a.Anschrift_Strasse + ' ' + a.Anschrift_HausNr AS Strasse " &
                                    "FROM FK_Kontakt k, FK_AuftragNotizKontakt nk, FK_Auftrag a WHERE k.szBemerkung LIKE 'Versand-ID " & cmbAbschluss.SelectedItem & "%' " &
                                    "AND (k.szAnsprechpartner <> 'Paketdienst' OR k.szAnsprechpartner IS NULL) AND nk.lKontaktID = k.lID AND nk.lAuftragID = a.SheetNr " &
                                    "AND k.tsKontakt >= '" & DateTimePickerVon.Value.ToString("yyyy-MM-dd 00:00:00.000") & "' AND k.tsKontakt <= '" & DateTimePickerBis.Value.ToString("yyyy-MM-dd 23:59:59.999") & "' ORDER BY a.AuftragsNr, k.szBemerkung")

    End Function

    ''' <summary>
    ''' The value returned by rw.Read becomes the selected index. Any exception, such as an index
    ''' outside the list, is swallowed and the current selection stays.
    ''' </summary>
    Private Sub frmVersand_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        Try
            ' letztes DHL Abschluss Select wieder anzeigen
            cmbAbschluss.SelectedIndex = rw.Read("Versandabschluss", 0, "")
        Catch ex As Exception

        End Try

    End Sub

#Region "Versand der Aufträge"

    ''' <summary>
    ''' Switches between date-range search and order-number search and stores the chosen mode in the
    ''' profile.
    ''' </summary>
    Private Sub chkVersandSucheNachAuftragsNr_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandSucheNachAuftragsNr.CheckedChanged

        DateTimePickerVon.Enabled = Not chkVersandSucheNachAuftragsNr.Checked
        DateTimePickerBis.Enabled = Not chkVersandSucheNachAuftragsNr.Checked

        Txt_VersandAuftragsNr.Enabled = chkVersandSucheNachAuftragsNr.Checked
        BtnPDFPreview.Enabled = chkVersandSucheNachAuftragsNr.Checked

        selectedProfile.v_SelectionAuftragsNr = chkVersandSucheNachAuftragsNr.Checked

    End Sub

    Private Sub Txt_VersandAuftragsNr_TextChanged(sender As Object, e As EventArgs) Handles Txt_VersandAuftragsNr.TextChanged

        ' Acts only once a newline ends the text. Setting the trimmed text fires TextChanged
        ' again, but that text no longer ends with a newline, so the handler does not recurse.
        If Txt_VersandAuftragsNr.Text.EndsWith(vbNewLine) Then

            Txt_VersandAuftragsNr.Text = Txt_VersandAuftragsNr.Text.Trim

            Dim sql As String

            If selectedProfile.ChkVersandtextprüfung Then
                ' The combo's index is used directly as the AuftragsKennung value; an order whose
                ' Konditionen_Lieferart comes back empty stops processing before the grid refresh.
                sql = "SELECT Konditionen_Lieferart FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbAuftragsart.SelectedIndex & "' AND AuftragsNr = '" & Txt_VersandAuftragsNr.Text.Replace("'", "''") & "'"
                If String.IsNullOrEmpty(lc.GetValue(sql)) Then
                    MessageBox.Show("Auftrag " & Txt_VersandAuftragsNr.Text & " enthält keine Versandinformation in Lexware", "Versand fehlt / Versandtextprüfung", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            RefreshDatagrid()

            If dgvVersand.Rows.Count <= 0 Then
            Else
                ' Profiles whose Specialcode contains "AAAA" go straight to the first row's
                ' Paketmenge cell for editing; all others focus the label button. An empty grid
                ' changes focus nowhere.
                If selectedProfile.Specialcode.Contains("AAAA") Then
                    dgvVersand.Focus()
                    dgvVersand.ClearSelection()
                    dgvVersand.CurrentCell = dgvVersand.Rows(0).Cells("Paketmenge")
                Else
                    btnEtikettenErstellen.Focus()
                End If
            End If
        End If

    End Sub

    Private Sub Txt_VersandAuftragsNr_LostFocus(sender As Object, e As EventArgs) Handles Txt_VersandAuftragsNr.LostFocus

        If pnlVersand.Visible AndAlso selectedProfile.v_SelectionAuftragsVisible Then
            ' Pulls the focus back to the textbox unless it moved to the label button or the grid,
            ' so the next order number lands in the textbox.
            If chkVersandSucheNachAuftragsNr.Checked = True And Not btnEtikettenErstellen.Focused And Not dgvVersand.Focused Then
                Txt_VersandAuftragsNr.Focus()
            End If
        End If

    End Sub

    Private Sub BtnPDFPreview_Click(sender As Object, e As EventArgs) Handles BtnPDFPreview.Click

        ' The combo index is converted into the enum, so item order must match the enum values.
        Dim ordertype As IPluginLP.Ordertype = cmbAuftragsart.SelectedIndex

        If Not String.IsNullOrEmpty(Txt_VersandAuftragsNr.Text) Then

            ' The enum concatenates as its numeric value here, while the file name below uses
            ' ordertype.ToString, i.e. the member name.
            Dim sql As String = "SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & Txt_VersandAuftragsNr.Text.Replace("'", "''") & "' AND AuftragsKennung = " & ordertype

            If Not lc.CheckExistance(sql) Then
                AddVersandLog("Auftrag " & Txt_VersandAuftragsNr.Text & " ist nicht vorhanden", frmMain.LogIcons.Exclamation)
            Else

                ' The tmp directory under the user's application data folder is created on demand
                ' before FOP writes into it.
                If Not IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp") Then
                    IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp")
                End If

                Dim strTargetFilename As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp\" & ordertype.ToString & "-" & Txt_VersandAuftragsNr.Text & ".pdf"

                Try
                    ' Two steps: read the order column named by GetDruckXSLZuweisungOrt, then let
                    ' the profile map that value and the order type to an XSL layout.
                    Dim xsllayout As String = selectedProfile.GetDruckXSL(lc.GetValue("SELECT " & selectedProfile.GetDruckXSLZuweisungOrt & " FROM FK_Auftrag WHERE AuftragsNr = '" & Txt_VersandAuftragsNr.Text.Replace("'", "''") & "' AND AuftragsKennung = " & ordertype), ordertype)
                    frmMain.PrintWithFOP(Txt_VersandAuftragsNr.Text, ordertype, xsllayout, False, strTargetFilename)
                    ' Opens the finished PDF with the system's default handler; a failure in
                    ' lookup, rendering or opening is logged rather than raised.
                    Process.Start(strTargetFilename)
                Catch ex As Exception
                    AddVersandLog("PDF Fehler " & ex.Message, frmMain.LogIcons.Exclamation)
                End Try

            End If

        Else
            AddVersandLog("keine Auftragsnummer angegeben", frmMain.LogIcons.Exclamation)
        End If

    End Sub

#End Region


End Class
