' Lists open orders in a grid and turns the selected ones into pack lists. Aktualisieren fills dgv
' from one of six queries chosen by profile flags. btnErstellen_Click reads the Belegnummer column
' of the selected rows and checks them through CheckSondercode; Packliste then writes an XML data
' file, and XML2PDF renders it to a PDF that is printed and can be opened. The all-in-one checkbox
' decides between one combined list and one list per order, and its state is kept in
' selectedProfile. Progress and errors go to the shared log through AddLog, and the text box
' search selects grid rows by order-number prefix.
Imports Lexware

Public Class frmPackliste

    ''' <summary>
    ''' Every message from this form is tagged with the Packmodul log mode, so callers pass only the
    ''' text, an optional row and an icon that defaults to Info.
    ''' </summary>
    Public Sub AddLog(msg As String, Optional row As String = "", Optional icon As frmLog.LogIcons = frmLog.LogIcons.Info)
        log.AddLog(msg, row, icon, frmLog.LogMode.Packmodul)
    End Sub

    Private Sub frmPackliste_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting Checked fires chkAllInOne_CheckedChanged, which writes the same value back to
        ' the profile; the grid is filled afterwards so the form opens showing current orders.
        chkAllInOne.Checked = selectedProfile.FOPKommissionierscheinAllInOne
        Aktualisieren()
    End Sub

    Private Sub btnErstellen_Click(sender As Object, e As EventArgs) Handles btnErstellen.Click
        ' The bound is SelectedRows.Count - 1, so with no selection the array has zero length.
        Dim belegNrArray(dgv.SelectedRows.Count - 1) As String
        Dim datafilepath As String = String.Empty
        Dim pdffilepath As String = String.Empty
        AddLog("Packliste wird erstellt")
        ' pl stays Nothing unless CheckSondercode passes, and the group printing at the end of the
        ' method tests for that.
        Dim pl As Packliste = Nothing
        For i As Integer = 0 To dgv.SelectedRows.Count - 1
            ' This reads the Belegnummer alias set by the queries in Aktualisieren; renaming that
            ' alias breaks this lookup and the search in Button1_Click.
            belegNrArray(i) = dgv.SelectedRows(i).Cells("Belegnummer").Value
        Next
        ' All in One mode
        If chkAllInOne.Checked Then
            ' The numbers are joined with ',' so that, inside the quotes CheckSondercode adds,
            ' they form a SQL IN list: 101 and 102 become ('101','102'). If the check fails, no
            ' file is built.
            If CheckSondercode(String.Join("','", belegNrArray)) Then
                ' The order code passed to Packliste (5, 8 or 1) is picked with the same
                ' precedence as in Aktualisieren, so the list is built from the same kind of order
                ' the grid shows.
                If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.WE Then
                    pl = New Packliste(belegNrArray, 5)
                ElseIf selectedProfile.ErweiterteAuftragssuche Then
                    pl = New Packliste(belegNrArray, 8)
                Else
                    pl = New Packliste(belegNrArray, 1)
                End If
                ' The profile's sorting and batch-separator settings are set on pl before the data
                ' file is requested.
                pl.Packlistensortierrichtung = selectedProfile.PacklistensortierungOrientierung
                pl.PacklistensortierungÜberTeilstring = selectedProfile.PacklistensortierungÜberTeilstring
                pl.PacklistensortierungAnzahl = selectedProfile.PacklistensortierungAnzahl
                pl.ChargentrennString = selectedProfile.ChargengererierungTrennzeichen
                Try
                    ' There are three output modes. XML-only writes the data file straight into
                    ' the PDF folder and stops there. XMLAdd writes it to the tmp folder under
                    ' AppData and copies it into the PDF folder. Otherwise the file stays in tmp,
                    ' and only the PDF reaches the PDF folder.
                    If selectedProfile.PacklisteXMLOnly Then
                        datafilepath = pl.GetPacklisteXMLFile(selectedProfile.PacklistePDFAblage)
                        AddLog("Packlistendatei " & datafilepath & " erstellt", icon:=frmLog.LogIcons.Success)
                    ElseIf selectedProfile.PacklisteXMLAdd Then
                        datafilepath = pl.GetPacklisteXMLFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp")
                        FileCopy(datafilepath, selectedProfile.PacklistePDFAblage & "\" & System.IO.Path.GetFileName(datafilepath))
                    Else
                        datafilepath = pl.GetPacklisteXMLFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp")
                    End If
                Catch ex As Exception
                    ' An exception is only shown in a message box. If GetPacklisteXMLFile threw,
                    ' datafilepath stays empty and the error branch below logs it. If FileCopy
                    ' threw, datafilepath is already set and the PDF is still made.
                    MsgBox(ex.Message)
                End Try

                If Not selectedProfile.PacklisteXMLOnly Then

                    If Not String.IsNullOrEmpty(datafilepath) Then
                        ' The all-in-one path uses the Multi template, while the per-order path
                        ' below uses the single-order template.
                        Dim xml2pdf As New XML2PDF(selectedProfile.FOPKommissionierscheinVorlageMulti, datafilepath)
                        ' GeneratePDF gets the PDF folder and a Packlisten subfolder of the log
                        ' directory; an empty return is treated as a failure below.
                        pdffilepath = xml2pdf.GeneratePDF(selectedProfile.PacklistePDFAblage, selectedProfile.Logverzeichnis & "\Packlisten")
                        AddLog("Packliste " & pdffilepath & " erstellt", icon:=frmLog.LogIcons.Success)
                    Else
                        AddLog("Fehler beim Erstellen der Datenvorlage der Packliste", icon:=frmLog.LogIcons.Error)
                    End If

                    If Not String.IsNullOrEmpty(pdffilepath) Then
                        ' The printer, the print flag and a copy count of 1 go to
                        ' frmMain.SendToPrinter; Process.Start opens the PDF with its associated
                        ' program when Packlisteopen is set.
                        frmMain.SendToPrinter(pdffilepath, selectedProfile.Printer, selectedProfile.PacklisteDrucken, 1)
                        If selectedProfile.Packlisteopen Then Process.Start(pdffilepath)
                    Else
                        AddLog("Fehler beim Erstellen der PDF Datei der Packliste", icon:=frmLog.LogIcons.Error)
                    End If

                End If
            End If
        Else
            If CheckSondercode(String.Join("','", belegNrArray)) Then
                For Each Ziel As String In belegNrArray
                    ' Both paths are reset for each order, so a failed order cannot print or open
                    ' the previous order's PDF again.
                    datafilepath = String.Empty
                    pdffilepath = String.Empty
                    If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.WE Then
                        pl = New Packliste(Ziel, 5)
                    ElseIf selectedProfile.ErweiterteAuftragssuche Then
                        pl = New Packliste(Ziel, 8)
                    Else
                        pl = New Packliste(Ziel, 1)
                    End If
                    pl.Packlistensortierrichtung = selectedProfile.PacklistensortierungOrientierung
                    pl.PacklistensortierungÜberTeilstring = selectedProfile.PacklistensortierungÜberTeilstring
                    pl.PacklistensortierungAnzahl = selectedProfile.PacklistensortierungAnzahl
                    pl.ChargentrennString = selectedProfile.ChargengererierungTrennzeichen
                    Try
                        If selectedProfile.PacklisteXMLOnly Then
                            datafilepath = pl.GetPacklisteXMLFile(selectedProfile.PacklistePDFAblage)
                            AddLog("Packlistendatei " & datafilepath & " erstellt", icon:=frmLog.LogIcons.Success)
                        ElseIf selectedProfile.PacklisteXMLAdd Then
                            datafilepath = pl.GetPacklisteXMLFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp")
                            FileCopy(datafilepath, selectedProfile.PacklistePDFAblage & "\" & System.IO.Path.GetFileName(datafilepath))
                        Else
                            datafilepath = pl.GetPacklisteXMLFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp")
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    If Not selectedProfile.PacklisteXMLOnly Then

                        If Not String.IsNullOrEmpty(datafilepath) Then
                            ' Only the per-order path logs the data file separately before
                            ' rendering.
                            AddLog("Datendatei Packliste " & datafilepath & " erstellt", icon:=frmLog.LogIcons.Success)
                            Dim xml2pdf As New XML2PDF(selectedProfile.FOPKommissionierscheinVorlage, datafilepath)
                            pdffilepath = xml2pdf.GeneratePDF(selectedProfile.PacklistePDFAblage, selectedProfile.Logverzeichnis & "\Packlisten")
                            AddLog("Packliste " & pdffilepath & " erstellt", icon:=frmLog.LogIcons.Success)
                        Else
                            AddLog("Fehler beim Erstellen der Datenvorlage der Packliste", icon:=frmLog.LogIcons.Error)
                        End If

                        If Not String.IsNullOrEmpty(pdffilepath) Then
                            frmMain.SendToPrinter(pdffilepath, selectedProfile.Printer, selectedProfile.PacklisteDrucken, 1)
                            If selectedProfile.Packlisteopen Then Process.Start(pdffilepath)
                        Else
                            AddLog("Fehler beim Erstellen der PDF Datei der Packliste", icon:=frmLog.LogIcons.Error)
                        End If
                    End If
                Next
            End If
        End If
        ' In the per-order branch pl holds the last order only, so the product groups are read
        ' for all selected orders. pl stays Nothing if the batch check failed, and then no sheets
        ' are printed.
        If selectedProfile.ZusatzAusdruckPDFWrGrpKurz AndAlso pl IsNot Nothing Then
            ' All-in-one reuses pl, which already holds every selected order; otherwise a new
            ' Packliste is built for all numbers with the order code of the last one.
            For Each gruppe As String In If(chkAllInOne.Checked, pl, New Packliste(belegNrArray, pl.AuftragsKennung)).GetWarengruppenkurzbezeichnungen
                ' The group name plus .pdf is a relative path, so it resolves against the current
                ' working directory; groups without such a file are skipped without a log entry.
                If IO.File.Exists(gruppe & ".pdf") Then
                    frmMain.SendToPrinter(gruppe & ".pdf", selectedProfile.Printer, selectedProfile.PacklisteDrucken, 1)
                End If
            Next
        End If
    End Sub

    Private Sub btnAktualisierne_Click(sender As Object, e As EventArgs) Handles btnAktualisieren.Click
        Aktualisieren()
    End Sub

    Private Sub btnSchließen_Click(sender As Object, e As EventArgs) Handles btnSchließen.Click
        Close()
    End Sub

    ''' <summary>
    ''' Fills the grid with orders that are not cancelled, not obsolete and not delivered, were
    ''' captured on or after PacklisteDatum from midnight, and have at least one position with
    ''' PosTyp 0 under the same order code. Rows are sorted by delivery date, then by order number.
    ''' </summary>
    Private Sub Aktualisieren()
        Dim tbl As DataTable
        ' When chkPacklistebezahlt is set, each query also requires bStatus_bezahlt = 1; the inner
        ' choice of order code 5, 8 or 1 matches btnErstellen_Click.
        If selectedProfile.chkPacklistebezahlt Then
            If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.WE Then
                ' The format yyy gives the year with at least three digits, so a four-digit year
                ' appears unchanged; the date is placed into the SQL text as a quoted literal.
                tbl = lc.GetTable("SELECT a.AuftragsNr AS Belegnummer, a.KundenNr AS Kundennummer, a.KundenMatchcode AS Matchcode, a.Bearbeiter, (a.Anschrift_Plz + ' ' + a.Anschrift_Ort) AS Ort, a.tsLieferTermin AS Liefertermin" _
                      & " FROM FK_Auftrag a WHERE a.AuftragsKennung = 5 AND a.bStatus_storniert = 0 AND a.bStatus_obsolet = 0 AND a.bStatus_geliefert = 0" _
                      & " AND a.Datum_erfassung >= '" & selectedProfile.PacklisteDatum.ToString("yyy-MM-dd 00:00:00.000") & "' AND a.bStatus_bezahlt = 1" _
                      & " AND (SELECT COUNT(*) FROM FK_AuftragPos p WHERE p.AuftragsNr = a.AuftragsNr AND p.AuftragsKennung = 5 AND p.PosTyp = 0) > 0" _
                      & " ORDER BY Liefertermin ASC, a.AuftragsNr ASC")
            ElseIf selectedProfile.ErweiterteAuftragssuche Then
                tbl = lc.GetTable("SELECT a.AuftragsNr AS Belegnummer, a.KundenNr AS Kundennummer, a.KundenMatchcode AS Matchcode, a.Bearbeiter, (a.Anschrift_Plz + ' ' + a.Anschrift_Ort) AS Ort, a.tsLieferTermin AS Liefertermin" _
                      & " FROM FK_Auftrag a WHERE a.AuftragsKennung = 8 AND a.bStatus_storniert = 0 AND a.bStatus_obsolet = 0 AND a.bStatus_geliefert = 0" _
                      & " AND a.Datum_erfassung >= '" & selectedProfile.PacklisteDatum.ToString("yyy-MM-dd 00:00:00.000") & "' AND a.bStatus_bezahlt = 1 " _
                      & " AND (SELECT COUNT(*) FROM FK_AuftragPos p WHERE p.AuftragsNr = a.AuftragsNr AND p.AuftragsKennung = 8 AND p.PosTyp = 0) > 0" _
                      & " ORDER BY Liefertermin ASC, a.AuftragsNr ASC")
            Else
                tbl = lc.GetTable("SELECT a.AuftragsNr AS Belegnummer, a.KundenNr AS Kundennummer, a.KundenMatchcode AS Matchcode, a.Bearbeiter, (a.Anschrift_Plz + ' ' + a.Anschrift_Ort) AS Ort, a.tsLieferTermin AS Liefertermin" _
                      & " FROM FK_Auftrag a WHERE a.AuftragsKennung = 1 AND a.bStatus_storniert = 0 AND a.bStatus_obsolet = 0 AND a.bStatus_geliefert = 0" _
                      & " AND a.Datum_erfassung >= '" & selectedProfile.PacklisteDatum.ToString("yyy-MM-dd 00:00:00.000") & "' AND a.bStatus_bezahlt = 1 " _
                      & " AND (SELECT COUNT(*) FROM FK_AuftragPos p WHERE p.AuftragsNr = a.AuftragsNr AND p.AuftragsKennung = 1 AND p.PosTyp = 0) > 0" _
                      & " ORDER BY Liefertermin ASC, a.AuftragsNr ASC")
            End If
        Else
            If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.WE Then
                tbl = lc.GetTable("SELECT a.AuftragsNr AS Belegnummer, a.KundenNr AS Kundennummer, a.KundenMatchcode AS Matchcode, a.Bearbeiter, (a.Anschrift_Plz + ' ' + a.Anschrift_Ort) AS Ort, a.tsLieferTermin AS Liefertermin" _
                      & " FROM FK_Auftrag a WHERE a.AuftragsKennung = 5 AND a.bStatus_storniert = 0 AND a.bStatus_obsolet = 0 AND a.bStatus_geliefert = 0" _
                      & " AND a.Datum_erfassung >= '" & selectedProfile.PacklisteDatum.ToString("yyy-MM-dd 00:00:00.000") & "' AND" _
                      & " (SELECT COUNT(*) FROM FK_AuftragPos p WHERE p.AuftragsNr = a.AuftragsNr AND p.AuftragsKennung = 5 AND p.PosTyp = 0) > 0" _
                      & " ORDER BY Liefertermin ASC, a.AuftragsNr ASC")
            ElseIf selectedProfile.ErweiterteAuftragssuche Then
                tbl = lc.GetTable("SELECT a.AuftragsNr AS Belegnummer, a.KundenNr AS Kundennummer, a.KundenMatchcode AS Matchcode, a.Bearbeiter, (a.Anschrift_Plz + ' ' + a.Anschrift_Ort) AS Ort, a.tsLieferTermin AS Liefertermin" _
                      & " FROM FK_Auftrag a WHERE a.AuftragsKennung = 8 AND a.bStatus_storniert = 0 AND a.bStatus_obsolet = 0 AND a.bStatus_geliefert = 0" _
                      & " AND a.Datum_erfassung >= '" & selectedProfile.PacklisteDatum.ToString("yyy-MM-dd 00:00:00.000") & "' AND" _
                      & " (SELECT COUNT(*) FROM FK_AuftragPos p WHERE p.AuftragsNr = a.AuftragsNr AND p.AuftragsKennung = 8 AND p.PosTyp = 0) > 0" _
                      & " ORDER BY Liefertermin ASC, a.AuftragsNr ASC")
            Else
                tbl = lc.GetTable("SELECT a.AuftragsNr AS Belegnummer, a.KundenNr AS Kundennummer, a.KundenMatchcode AS Matchcode, a.Bearbeiter, (a.Anschrift_Plz + ' ' + a.Anschrift_Ort) AS Ort, a.tsLieferTermin AS Liefertermin" _
                      & " FROM FK_Auftrag a WHERE a.AuftragsKennung = 1 AND a.bStatus_storniert = 0 AND a.bStatus_obsolet = 0 AND a.bStatus_geliefert = 0" _
                      & " AND a.Datum_erfassung >= '" & selectedProfile.PacklisteDatum.ToString("yyy-MM-dd 00:00:00.000") & "' AND" _
                      & " (SELECT COUNT(*) FROM FK_AuftragPos p WHERE p.AuftragsNr = a.AuftragsNr AND p.AuftragsKennung = 1 AND p.PosTyp = 0) > 0" _
                      & " ORDER BY Liefertermin ASC, a.AuftragsNr ASC")
            End If
        End If
        ' The column aliases from the query become the grid's column names, which the rest of the
        ' form reads.
        dgv.DataSource = tbl
    End Sub

    Private Sub btnDemark_Click(sender As Object, e As EventArgs) Handles btnDemark.Click
        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Returns False when profile code 1032 is active and a selected order has a batch position
    ''' whose text after 'Charge:', trimmed, matches no serial number recorded for that article.
    ''' Each such position is logged first, and the query looks only at positions with order code 1.
    ''' Without code 1032, or with a null or empty result, it returns True.
    ''' </summary>
    Private Function CheckSondercode(obj As Object) As Boolean
        If selectedProfile.Specialcode.Contains("1032") Then
            Dim tbl = lc.GetTable("SELECT p.ArtikelNr, p.AuftragsNr, p.PosText FROM FK_AuftragPos p WHERE p.PosText LIKE ('%Charge:%') " _
            & "AND trim(replace(p.PosText,'Charge:','')) NOT IN (SELECT s.szSerienNr FROM FK_SerienNr s WHERE s.lArtikelID = p.lArtikelID ) " _
            & "AND p.fSerienChargenNr = 1 AND p.AuftragsKennung = 1 AND p.AuftragsNr IN ('" & String.Join("','", obj) & "')")
            If Not tbl Is Nothing Then
                If tbl.Rows.Count > 0 Then
                    For Each r In tbl.Rows
                        AddLog("Auftrag " & r("AuftragsNr") & ", Artikel " & r("ArtikelNr") & ", Chargenagabe in Position fehlerhaft", icon:=frmLog.LogIcons.Error)
                    Next
                    AddLog("Fehler beim Erstellen der PDF Datei der Packliste", icon:=frmLog.LogIcons.Error)
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps the choice in selectedProfile, which Load reads to restore the checkbox.
    ''' </summary>
    Private Sub chkAllInOne_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllInOne.CheckedChanged
        selectedProfile.FOPKommissionierscheinAllInOne = chkAllInOne.Checked
    End Sub

    ''' <summary>
    ''' Selects every row whose order number starts with the text box content and deselects the
    ''' rest. An empty text matches every row, so clearing the box selects them all, and the message
    ''' appears only when no row matched.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim laeuft = False
        For i As Integer = 0 To dgv.RowCount - 1
            If dgv.Rows(i).Cells("Belegnummer").Value.ToString().StartsWith(TextBox1.Text) Then
                dgv.Rows(i).Selected = True
                laeuft = True
            Else
                dgv.Rows(i).Selected = False
            End If
        Next
        If laeuft = False Then MessageBox.Show("Auftrag " & TextBox1.Text & " nicht gefunden", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' The search runs on every keystroke, so a prefix that matches no row shows the error box
    ''' while the user is still typing.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Button1.PerformClick()
    End Sub
End Class
