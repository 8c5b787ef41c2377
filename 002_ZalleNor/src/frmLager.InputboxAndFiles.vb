' This partial form books stock out of storage batch by batch and loads text input from files in
' an import directory. LagerbuchnungAutoChargeHuhn takes free batches of an article, smallest
' first, until the requested quantity is covered. For each batch it writes a CSV line, books the
' stock and refreshes the shown stock, and at the end it prints labels. Every FileSystemWatcher
' event re-runs RefreshFiles. RefreshFiles relists the directory and, with auto-open, loads a .csv
' or .txt file into the empty input box and clicks the import button, while ListViewFiles.Tag
' keeps the path last loaded. If Specialcode contains "1039", a WE, WA, INV or UMB header line in
' the input box picks the booking mode and storage lists, and the header line is then stripped.
Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    Public Enum mode As Int32
        Auftragseingabe
        Artikelumbuchung
        Liefermengeneingabe
    End Enum

    ''' <summary>
    ''' Each batch is taken whole, so more than Menge can be booked out. For example, Menge "10"
    ''' with free batches 4, 5 and 8 leaves 6, then 1, then -7, so all three batches (17 in total)
    ''' go out.
    ''' </summary>
    Public Sub LagerbuchnungAutoChargeHuhn(ArtikelNr As String, Menge As String, LagerID As Integer)
        ' The file is named from the current time to the second, and Append False overwrites any
        ' existing file. Two runs in the same second therefore write to the same file, and the
        ' second run replaces the first.
        Dim Dateiname As String = selectedProfile.LagerbuchnungAutoChargeExpDirectory & "\" & Now.ToString("yyyyMMddHHmmss") & ".csv"

        Dim sw As New System.IO.StreamWriter(Dateiname, False)

        AddLogLager("Artikel " & ArtikelNr & ", Menge " & Menge & ": Lagerdatei " & Dateiname & " für Lagersystem geöffnet, Chargen werden gesucht", "", frmMain.LogIcons.Info)
        ' Only batches with free quantity above zero are read. Ordering by dftMengeFrei then lID
        ' uses the smallest batches first and breaks ties the same way each time. Apostrophes are
        ' doubled so the article number fits inside the SQL literal.
        Dim rows As DataTable = lc.GetTable("SELECT * FROM FK_SerienNr WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "') AND lLagerId = " & LagerID & " AND dftMengeFrei > 0 ORDER BY dftMengeFrei,lID")
        AddLogLager(rows.Rows.Count & " mögliche Chargen gefunden, Chargen werden sortiert und für den Export vorbereitet", "", frmMain.LogIcons.Info)

        Dim myItem As New frmMain.Item
        myItem.ArtikelNr = ArtikelNr
        myItem.Menge = Menge

        ' Chargen grows by one slot per batch: the first pass makes a one-element array, and later
        ' passes ReDim to Count, which gives Count + 1 elements.
        For Each row As DataRow In rows.Rows
            If myItem.Chargen Is Nothing Then
                ReDim myItem.Chargen(0)
            Else
                ReDim Preserve myItem.Chargen(myItem.Chargen.Count)
            End If

            ' Menge is a String, so the subtraction converts it to a number and stores the result
            ' back as text, e.g. "10" minus 4 gives "6".
            Menge = Menge - row("dftMengeFrei")
            myItem.Chargen(myItem.Chargen.Count - 1).Menge = CStr(row("dftMengeFrei"))

            ' The first character of the serial number picks the CSV's second field: "2" gives 1,
            ' "3" gives 2, and anything else gives 4. The first field is always 2. An empty serial
            ' number makes Substring throw.
            Select Case row("szSerienNr").ToString.Substring(0, 1)
                Case "2"
                    sw.WriteLine("2,1," & row("szSerienNr"))
                Case "3"
                    sw.WriteLine("2,2," & row("szSerienNr"))
                Case Else
                    sw.WriteLine("2,4," & row("szSerienNr"))
            End Select

            myItem.Chargen(myItem.Chargen.Count - 1).Charge = row("szSerienNr")

            lw.Chargenabbuchungmanuell(lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "'"), row("szSerienNr"), CDbl(row("dftMengeFrei")), False, LagerID)
            ' The shown stock is the sum of free quantity in this storage for the article typed in
            ' txtumbArtikel, with line breaks removed and matched by article number or main
            ' barcode. It is not taken from the ArtikelNr parameter.
            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & LagerID & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(txtumbArtikel.Text.Replace(vbNewLine, ""), "'", "''") & "' OR szHauptbarcode = '" & Replace(txtumbArtikel.Text.Replace(vbNewLine, ""), "'", "''") & "' )"), "ArtikelNr", "szHauptbarcode", LagerID)
            ' The full free quantity of the batch is booked as a negative amount, and the serial
            ' number goes into the booking text.
            lw.Lagerbuchung(ArtikelNr, -row("dftMengeFrei"), Now, "Ausbuchen aus Lager " & row("szSerienNr") & ", Menge " & row("dftMengeFrei"), False, row("szSerienNr"), LagerID)

            ' The check runs after booking, so the batch that crosses the requested quantity is
            ' still taken in full.
            If Menge <= 0 Then
                Exit For
            End If
        Next

        sw.Close()

        ' Labels use the original requested quantity in myItem.Menge, converted to Integer, not
        ' the reduced Menge, together with the batch list collected above.
        frmEtikett.PrintArtikeletiketten(myItem.ArtikelNr, "", CInt(myItem.Menge), myItem, True, selectedProfile.Etikettendrucker, "huhn_ausbuchung_eti.xsl")

        AddLogLager("Datei erstellt, Vorgang wurde abgeschlossen", "", frmMain.LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Does nothing unless file import is on. A missing directory leaves the list empty, and files
    ''' are listed in sorted path order.
    ''' </summary>
    Private Sub RefreshFiles()
        If selectedProfile.DateiimportLager = True Then
            ListViewFiles.Items.Clear()

            Dim ar As New ArrayList()

            If System.IO.Directory.Exists(selectedProfile.DateiimportLagerVerzeichnis) = True Then
                ar.AddRange(System.IO.Directory.GetFiles(selectedProfile.DateiimportLagerVerzeichnis))
            End If

            ar.Sort()

            ' Errors are caught per file, so one failing file does not stop the rest from being
            ' listed.
            For Each file As String In ar
                Try
                    ListViewFiles.Items.Add(file)
                    If selectedProfile.DateiimportLagerAutoOpen = True Then
                        ' Loading happens only into an empty input box. Once one file is loaded in
                        ' a pass, later files are only listed, unless the import clears the box
                        ' again.
                        If String.IsNullOrEmpty(txtLagerInputbox.Text) = True Then
                            If selectedProfile.DateiimportLager = True Then
                                If IO.Path.GetExtension(file).ToLower = ".csv" Or IO.Path.GetExtension(file).ToLower = ".txt" Then
                                    Try
                                        txtLagerInputbox.Text = String.Join(vbNewLine, System.IO.File.ReadAllLines(file))
                                        AddLogLager(file & " wurde geladen", "", frmMain.LogIcons.Success)
                                        ' Tag holds the path of the file whose text is now in the
                                        ' input box.
                                        ListViewFiles.Tag = file

                                        If selectedProfile.DateiimportLagerAutoOpen Then
                                            btnLagerImportListe.PerformClick()
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Renamed, Deleted, Changed and Created all rebuild the whole list, so one file operation can
    ''' trigger several refreshes.
    ''' </summary>
    Private Sub FileSystemWatcher1_Renamed(sender As Object, e As IO.FileSystemEventArgs) Handles FileSystemWatcher1.Renamed
        RefreshFiles()
    End Sub

    Private Sub FileSystemWatcher1_Deleted(sender As Object, e As IO.FileSystemEventArgs) Handles FileSystemWatcher1.Deleted
        RefreshFiles()
    End Sub

    Private Sub FileSystemWatcher1_Changed(sender As Object, e As IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed
        RefreshFiles()
    End Sub

    Private Sub FileSystemWatcher1_Created(sender As Object, e As IO.FileSystemEventArgs) Handles FileSystemWatcher1.Created
        RefreshFiles()
    End Sub

    Private Sub ListViewFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListViewFiles.SelectedIndexChanged
        ' Only a single selection loads a file. A read error leaves both the text and Tag
        ' unchanged. Setting the text raises TextChanged, so header handling applies to the loaded
        ' file too.
        If ListViewFiles.SelectedItems.Count = 1 Then
            Try
                txtLagerInputbox.Text = String.Join(vbNewLine, System.IO.File.ReadAllLines(ListViewFiles.SelectedItems(0).Text))
                ListViewFiles.Tag = ListViewFiles.SelectedItems(0).Text
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub rbnKorrektur_CheckedChanged(sender As Object, e As EventArgs) Handles rbnKorrektur.CheckedChanged
        ' Correction mode saves an empty value under Lager/Korrektur. It enables both storage
        ' fields and leaves only the Korrektur button enabled.
        If rbnKorrektur.Checked Then
            rw.Save("Lager", "Korrektur", "")

            AddLogLager("Einstellung Inventur gewählt", CStr(3), frmMain.LogIcons.Info)
            txtumbLagerVon.Enabled = True
            txtumbLagerZu.Enabled = True
            btnEinbuchen.Enabled = False
            btnUmbuchen.Enabled = False
            btnAusbuchen.Enabled = False
            btnKorrektur.Enabled = True
        End If
    End Sub

    Private Sub txtumbLagerVon_EnabledChanged(sender As Object, e As EventArgs) Handles txtumbLagerVon.EnabledChanged
        ' While automatic batch booking is on and Ausbuchen is chosen, any change to the source
        ' field's enabled state is forced back to disabled.
        If selectedProfile.LagerbuchnungAutoCharge AndAlso rbAusbuchen.Checked Then
            txtumbLagerVon.Enabled = False
        End If
    End Sub

    Private Sub txtumbLagerZu_EnabledChanged(sender As Object, e As EventArgs) Handles txtumbLagerZu.EnabledChanged
        ' Reacts to the target field's change but sets the source field.
        If selectedProfile.LagerbuchnungAutoCharge AndAlso rbAusbuchen.Checked Then
            txtumbLagerVon.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each recognised header sets the mode and then removes the first line by assigning Text,
    ''' which raises this handler again for the remaining text. A following line that also starts
    ''' with a header keyword is handled and removed the same way.
    ''' </summary>
    Private Sub txtLagerInputbox_TextChanged(sender As Object, e As EventArgs) Handles txtLagerInputbox.TextChanged
        If selectedProfile.Specialcode.Contains("1039") = True Then
            If txtLagerInputbox.Text.ToUpper.StartsWith("WE") = True Then
                rbEinbuchen.Checked = True

                Try
                    cmbLagerLxLager.SelectedIndex = 0
                    ' The header is the text before the first line break; the third field is a
                    ' storage id. For example, "WE;x;5" with ";" as separator selects the row
                    ' whose lId is 5. If there is no line break yet, Substring throws and the
                    ' catch falls back to the first entry.
                    Dim temp As String() = Split(txtLagerInputbox.Text.Substring(0, txtLagerInputbox.Text.IndexOf(vbNewLine)), csvImport.csvTrennzeichen)
                    If temp.Count > 2 Then
                        If IsNumeric(temp(2)) Then
                            For z As Int32 = 0 To cmbLagerLxLager.DataSource.Rows.Count
                                If cmbLagerLxLager.DataSource.Rows(z).Item("lId") = temp(2) Then
                                    cmbLagerLxLager.SelectedIndex = z
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                Catch ex As Exception
                    Try
                        cmbLagerLxLager.SelectedIndex = 0
                    Catch
                    End Try
                End Try

                ' If there is no line break, IndexOf gives -1, and adding 1 gives 0, so the whole
                ' text is kept.
                txtLagerInputbox.Text = txtLagerInputbox.Text.Substring(txtLagerInputbox.Text.IndexOf(vbNewLine) + 1)
            ElseIf txtLagerInputbox.Text.ToUpper.StartsWith("WA") = True Then
                rbAusbuchen.Checked = True

                Try
                    cmbLagerLxLager.SelectedIndex = 0
                    Dim temp As String() = Split(txtLagerInputbox.Text.Substring(0, txtLagerInputbox.Text.IndexOf(vbNewLine)), csvImport.csvTrennzeichen)
                    If temp.Count > 2 Then
                        If IsNumeric(temp(2)) Then
                            For z As Int32 = 0 To cmbLagerLxLager.DataSource.Rows.Count
                                If cmbLagerLxLager.DataSource.Rows(z).Item("lId") = temp(2) Then
                                    cmbLagerLxLager.SelectedIndex = z
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    Try
                        cmbLagerLxLager.SelectedIndex = 0
                    Catch
                    End Try
                End Try

                txtLagerInputbox.Text = txtLagerInputbox.Text.Substring(txtLagerInputbox.Text.IndexOf(vbNewLine) + 1)
            ElseIf txtLagerInputbox.Text.ToUpper.StartsWith("INV") = True Then
                rbnKorrektur.Checked = True
                ' INV only switches to correction mode; it sets no storage.
                txtLagerInputbox.Text = txtLagerInputbox.Text.Substring(txtLagerInputbox.Text.IndexOf(vbNewLine) + 1)
            ElseIf txtLagerInputbox.Text.ToUpper.StartsWith("UMB") = True Then
                rbUmbuchen.Checked = True
                ' The UMB third field reads "from>to", e.g. "3>7" selects lId 3 in the from list
                ' and lId 7 in the to list.
                cmbLagerLxLagerVon.SelectedIndex = 0
                cmbLagerLxLagerZu.SelectedIndex = 0

                ' Until the line break after the header arrives, IndexOf returns -1 and Substring
                ' throws. The Try then leaves temp empty and both lists on their first entry.
                Dim temp As String() = {}
                Try
                    temp = Split(txtLagerInputbox.Text.Substring(0, txtLagerInputbox.Text.IndexOf(vbNewLine)), csvImport.csvTrennzeichen)
                Catch ex As Exception
                End Try
                If temp.Count > 2 Then
                    If temp(2).Contains(">") Then
                        Try
                            For z As Int32 = 0 To cmbLagerLxLagerVon.DataSource.Rows.Count
                                If cmbLagerLxLagerVon.DataSource.Rows(z).Item("lId") = Split(temp(2), ">")(0) Then
                                    cmbLagerLxLagerVon.SelectedIndex = z
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                            Try
                                cmbLagerLxLagerVon.SelectedIndex = 0
                            Catch
                            End Try

                        End Try

                        ' Each list is searched in its own Try, so a failure in the from list
                        ' leaves the to list's match intact.
                        Try
                            For z As Int32 = 0 To cmbLagerLxLagerZu.DataSource.Rows.Count
                                If cmbLagerLxLagerZu.DataSource.Rows(z).Item("lId") = Split(temp(2), ">")(1) Then
                                    cmbLagerLxLagerZu.SelectedIndex = z
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                            Try
                                cmbLagerLxLagerZu.SelectedIndex = 0
                            Catch
                            End Try
                        End Try
                    End If
                End If

                txtLagerInputbox.Text = txtLagerInputbox.Text.Substring(txtLagerInputbox.Text.IndexOf(vbNewLine) + 1)
            End If
        End If
    End Sub

    Private Sub SplitContainer1_SizeChanged(sender As Object, e As EventArgs) Handles SplitContainer1.SizeChanged
        ' Keeps the splitter at 70 percent of the container height, e.g. 500 px gives 350.
        SplitContainer1.SplitterDistance = CInt((SplitContainer1.Size.Height * 0.7))
    End Sub
End Class
