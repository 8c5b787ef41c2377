' Turns packing-grid rows and order records into label XML, PDF files and printouts, and switches
' between saved profiles. Label export reads article data for each grid row, and delivery notes
' are rendered either through PdfSharp templates or by a java FOP process that applies an XSL
' template to an exported order XML. Nearly every step reads its paths, printer and options from
' selectedProfile. Profile switching keeps selectedProfile, the stored "profil" path in rw and the
' lc database connection in step: the current profile is saved, the new one is loaded, its path is
' stored, and then lc is reconnected.
Imports System.IO
Imports LexCom
Imports ZalleNor.PdfSharp
Imports Renci.SshNet
Imports s2industries.ZUGFeRD

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one label position for each grid row and writes them to a timestamped XML file in
    ''' AuftragsExPDFDir. It returns that path, or an empty string if serialization failed.
    ''' </summary>
    Private Function ExportLxXML4Artikellabel(dt As DataGridView) As String
        Dim lxAuftrag As New Data
        Dim dr As DataRow
        Dim etikettFile As String

        ' The array gets one slot per grid row, skipped rows included, so slot i always matches
        ' grid row i. An empty grid gives 0 To -1, which is an empty array.
        ReDim lxAuftrag.Auftrag.Auftragspos(0 To dt.Rows.Count() - 1)

        For i = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Cells("Menge ist").Value > 0 Then
                ' Looks up the article by the grid's Artikel value. Single quotes are doubled so
                ' the value stays inside the SQL literal.
                dr = FixRow(main.lc.GetRow("SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & Convert.ToString(dt.Rows(i).Cells("Artikel").Value).Replace("'", "''") & "'"))

                lxAuftrag.Auftrag.Auftragspos(i).Artikel_NR = dr("ArtikelNr")

                ' When Bezeichnung is empty, Beschreibung becomes the main text and Artikel_Text2
                ' is not set.
                If String.IsNullOrEmpty(dr("Bezeichnung")) Then
                    lxAuftrag.Auftrag.Auftragspos(i).Artikel_Text = dr("Beschreibung")
                Else
                    lxAuftrag.Auftrag.Auftragspos(i).Artikel_Text = dr("Bezeichnung")
                    lxAuftrag.Auftrag.Auftragspos(i).Artikel_Text2 = dr("Beschreibung")
                End If

                lxAuftrag.Auftrag.Auftragspos(i).Einheit = dr("Einheit")
                ' The total weight is unit weight times quantity, rounded to 4 places; for
                ' example, 0.125 × 3 gives 0.375.
                lxAuftrag.Auftrag.Auftragspos(i).Pos_Gesamt_Gewicht = Math.Round(dr("Gewicht") * dt.Rows(i).Cells("Menge ist").Value, 4)
                lxAuftrag.Auftrag.Auftragspos(i).Menge = dt.Rows(i).Cells("Menge ist").Value
                lxAuftrag.Auftrag.Auftragspos(i).Pos_Eingang = Now.ToString("dd.MM.yyyy")
                ' If any field in this block fails, the rest of the position's fields stay unset,
                ' and nothing is logged.
                Try
                    lxAuftrag.Auftrag.Auftragspos(i).Pos_EAN = dr("szHauptbarcode")

                    lxAuftrag.Auftrag.Auftragspos(i).AFF1 = dr("szUserdefined1")
                    lxAuftrag.Auftrag.Auftragspos(i).AFF2 = dr("szUserdefined2")
                    lxAuftrag.Auftrag.Auftragspos(i).AFF3 = dr("szUserdefined3")
                    lxAuftrag.Auftrag.Auftragspos(i).AFF4 = dr("szUserdefined4")
                    lxAuftrag.Auftrag.Auftragspos(i).AFF5 = dr("szUserdefined5")
                    lxAuftrag.Auftrag.Auftragspos(i).AFF6 = dr("szUserdefined6")
                    lxAuftrag.Auftrag.Auftragspos(i).Pos_Etikettenanzahl = dt.Rows(i).Cells("Menge ist").Value
                    ' A grid has either a "Charge" or a "Charge/Lager" column. The missing one
                    ' throws and is ignored. If both exist, the second overwrites the first.
                    Try : lxAuftrag.Auftrag.Auftragspos(i).Pos_Charge = dt.Rows(i).Cells("Charge").Value
                    Catch ex As Exception : End Try
                    Try : lxAuftrag.Auftrag.Auftragspos(i).Pos_Charge = dt.Rows(i).Cells("Charge/Lager").Value
                    Catch ex As Exception : End Try
                Catch ex As Exception

                End Try

            End If

        Next

        ' The name has a resolution of one second, so two exports within the same second target
        ' the same file.
        etikettFile = selectedProfile.AuftragsExPDFDir + "\" + "Etikett" + "-" + Now.ToString("yyyyMMdd-HHmmss") + ".xml"

        ' A failed serialization is logged, and an empty path is returned instead of the file
        ' name.
        Try
            Serializer.SerializeProfile(lxAuftrag, etikettFile, GetType(Data))
        Catch ex As Exception
            AddLog(ex.Message, , LogIcons.Error)
            etikettFile = String.Empty
        End Try

        Return etikettFile
    End Function

    ''' <summary>
    ''' Reads the raw service level from Konditionen_Lieferart when the setting is 0, and otherwise
    ''' from szUserdefinedN; a setting of 3, for example, reads szUserdefined3. A negative setting
    ''' leaves it empty. Only a mapped code is ever returned.
    ''' </summary>
    Private Function GetServicelevel(row As DataRow) As String
        Dim servicelevel As String = ""

        Select Case selectedProfile.UPSServicelevelFreifeld
            Case 0
                servicelevel = row("Konditionen_Lieferart")
            Case > 0
                servicelevel = row("szUserdefined" & selectedProfile.UPSServicelevelFreifeld)
        End Select

        For i = 0 To Split(selectedProfile.UPSServicelevelzuweisungen, ";").Length - 1
            ' UPSServicelevelzuweisungen holds "code,name;code,name". The name is compared without
            ' regard to case, and the code is returned. For example, with
            ' "11,Standard;65,Express", a value of "express" returns "65". Empty entries are
            ' skipped; a non-empty entry without a comma throws at index 1 when a level is set.
            If Not String.IsNullOrEmpty(servicelevel) AndAlso Not String.IsNullOrEmpty(Split(selectedProfile.UPSServicelevelzuweisungen, ";")(i)) AndAlso Split(Split(selectedProfile.UPSServicelevelzuweisungen, ";")(i), ",")(1).ToLower = servicelevel.ToLower Then
                servicelevel = Split(Split(selectedProfile.UPSServicelevelzuweisungen, ";")(i), ",")(0)
                Return servicelevel
            End If
        Next

        ' An unmatched name is cleared so it never passes through as a code.
        servicelevel = ""

        Return servicelevel
    End Function


    ''' <summary>
    ''' Prints every file in Files2Orderpath whose path contains the order number followed by "-" or
    ''' "_" and also contains ".pdf". It returns True if at least one file was printed.
    ''' </summary>
    Public Function printPDFFile(BestellNr As String) As Boolean
        Dim pdf As New PdfSharp
        Dim printed As Boolean = False

        For Each file In Directory.GetFiles(selectedProfile.Files2Orderpath)
            If ((file.Contains(BestellNr + "-") Or file.Contains(BestellNr + "_")) And file.Contains(".pdf")) Then
                AddLog("drucke " + file,, LogIcons.Info)
                pdf.PrintPDFFile(file)
                printed = True
                ' Waits 2 seconds after each print job before handling the next file.
                System.Threading.Thread.Sleep(2000)
            End If
        Next

        Return printed
    End Function

    ''' <summary>
    ''' Finds the delivery note (AuftragsKennung 2) and its positions, then creates it through a
    ''' PdfSharp template or through FOP, and marks it as printed. It returns False on lookup,
    ''' sender or generation errors.
    ''' </summary>
    Public Function printPDFLS(AuftragsNrLS As String) As Boolean
        Dim pdf As New PdfSharp
        Dim sql As String
        Dim AuftragsNrAuftragsbestätigung As String
        Dim selectedRow As DataRow
        Dim Absender As String
        Dim PosTable As DataTable

        ' With Auftragstyp 0 the number is an AuftragsNr, and with 1 it is a BestellNr. Any other
        ' type stops here.
        Select Case selectedProfile.Auftragstyp
            Case 0
                sql = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" + Replace(AuftragsNrLS, "'", "''") + "'"
            Case 1
                sql = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND BestellNr = '" + Replace(AuftragsNrLS, "'", "''") + "'"
            Case Else
                AddLog("diese Exportoption wird nicht unterstützt, nur Warenausgänge", , LogIcons.Error)
                Return False
        End Select

        selectedRow = FixRow(main.lc.GetRow(sql))

        If selectedRow IsNot Nothing Then
            AddLog("Lieferschein " + order.AuftragsKey + " für PDF Export gelesen",, LogIcons.Success)
            selectedRow = FixRow(selectedRow)
        Else
            AddLog("es existiert kein Lieferschein " + order.AuftragsKey, , LogIcons.Error)
            Return False
        End If

        ' The linked order confirmation (AuftragsKennung 1) is found through SheetNr =
        ' Verweis_weiter_aus_nr. If there is none, this is only logged, and an empty number is
        ' passed on.
        AuftragsNrAuftragsbestätigung = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 1 AND SheetNr = '" & Convert.ToString(selectedRow("Verweis_weiter_aus_nr")).Replace("'", "''") & "'")

        If String.IsNullOrEmpty(AuftragsNrAuftragsbestätigung) Then
            AddLog("es existiert keine Auftragsbestätigung zum Lieferschein " + order.AuftragsKey,, LogIcons.Info)
        Else
            AddLog("zugehörige Auftragsbestätigung " + AuftragsNrAuftragsbestätigung + " zum Lieferschein " + order.AuftragsKey + " erkannt",, LogIcons.Success)
        End If

        Try
            Absender = GetAbsender()
        Catch ex As Exception
            AddLog("Absender kann nicht gelesen werden ",, LogIcons.Error)
            Return False
        End Try

        ' The positions come in LfdNr order, which is the order the document uses.
        PosTable = main.lc.GetTable("SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Convert.ToString(selectedRow("AuftragsNr")).Replace("'", "''") & "' ORDER BY LfdNr")

        'check Serien-Chargen
        For Each dr As DataRow In PosTable.Rows
            ' For each position that has serial or batch journal entries, one line "Charge: …,
            ' Menge: …" is added to PosText per entry, using the first 5 characters of the serial
            ' number. Only the in-memory table changes, and that table is passed to SavePDF.
            If main.lc.GetValue("SELECT COUNT(*) FROM FK_LagerJournal l, FK_LagerjournalSerienNr sn WHERE l.szArtikelNr = '" & Convert.ToString(dr("ArtikelNr")).Replace("'", "''") & "' AND l.szAuftragNr = '" & Convert.ToString(dr("AuftragsNr")).Replace("'", "''") & "' AND l.lAuftragsKennung = 2 AND sn.lLagerjournalID = l.lNr") > 0 Then
                For Each dr2 As DataRow In main.lc.GetTable("SELECT SUBSTRING(sn.szSerienNr,1,5) AS szSerienNr, lsn.dftMenge FROM FK_LagerJournal l, FK_LagerjournalSerienNr lsn, FK_SerienNr sn WHERE l.szArtikelNr = '" & Convert.ToString(dr("ArtikelNr")).Replace("'", "''") & "' AND l.szAuftragNr = '" & Convert.ToString(dr("AuftragsNr")).Replace("'", "''") & "' AND l.lAuftragsKennung = 2 AND lsn.lLagerjournalID = l.lNr AND sn.lID = lsn.lSerienNrID").Rows
                    dr("PosText") &= vbNewLine & "Charge: " & dr2("szSerienNr") & ", " & "Menge: " & dr2("dftMenge")
                Next
            End If
        Next

        Try
            ' If either the global setting or the profile's Specialcode contains "1000", PdfSharp
            ' templates are used. Freifeld 4 then chooses the template, compared trimmed and
            ' case-insensitively: "i" selects Inland and "a" selects Ausland. Any other value
            ' writes nothing.
            If (rw.Read("Specialcode",,).Contains("1000") Or selectedProfile.Specialcode.Contains("1000")) Then
                If selectedRow("szUserdefined4").ToString.ToLower.Trim = "i" Then
                    pdf.SavePDF(AuftragsNrLS, Absender, AuftragsNrAuftragsbestätigung, selectedRow, PosTable, Vorlage.Inland, frmPack.dgv.Tag)
                    ' The printed flag is set only after SavePDF has returned without throwing.
                    main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1 WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Convert.ToString(selectedRow("AuftragsNr")).Replace("'", "''") & "'")
                    AddLog("Lieferschein " + AuftragsNrLS + " Vorlage Inland wurde erstellt",, LogIcons.Success)
                ElseIf selectedRow("szUserdefined4").ToString.ToLower.Trim = "a" Then
                    pdf.SavePDF(AuftragsNrLS, Absender, AuftragsNrAuftragsbestätigung, selectedRow, PosTable, Vorlage.Ausland, frmPack.dgv.Tag)
                    main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1 WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Convert.ToString(selectedRow("AuftragsNr")).Replace("'", "''") & "'")
                    AddLog("Lieferschein " + AuftragsNrLS + " Vorlage Ausland wurde erstellt",, LogIcons.Success)
                Else
                    AddLog("Lieferschein " + AuftragsNrLS + " kann nicht erstellt werden, Freifeld 4 - Kennung i oder a fehlt", , LogIcons.Error)
                End If
            Else
                PrintWithFOP(AuftragsNrLS, IPluginLP.Ordertype.Lieferschein, selectedProfile.FOPLieferscheinVorlage)
                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_gedruckt = 1 WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Convert.ToString(selectedRow("AuftragsNr")).Replace("'", "''") & "'")
                AddLog("Lieferschein " + AuftragsNrLS + " wurde erstellt",, LogIcons.Success)
            End If
        Catch ex As Exception
            AddLog(ex.Message, , LogIcons.Error)
            AddLog("Lieferschein " + AuftragsNrLS + " wurde nicht erstellt",, LogIcons.Error)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Exports the order as XML, renders it to a PDF with java FOP, sends it to the printer, and
    ''' can open it. The ByRef pdfFile returns the PDF path, or an empty string after a failure. If
    ''' no heading is given, it is taken from the enum name with "ä" replaced by "ae";
    ''' Auftragsbestätigung, for example, becomes "Auftragsbestaetigung".
    ''' </summary>
    Public Function PrintWithFOP(AuftragsNr As String, AuftragsKennung As IPluginLP.Ordertype, Vorlage As String, Optional pdfÜberschrift As String = "", Optional ByRef pdfFile As String = "") As Boolean

        Dim zugFeRDFile As String = ""
        Dim profile As InvoiceDescriptor
        Dim dieProcess As New Process

        If String.IsNullOrEmpty(pdfÜberschrift) Then
            pdfÜberschrift = AuftragsKennung.ToString.Replace("ä", "ae")
        End If

        Try
            ' The XML is exported before the template check, so a missing template still leaves
            ' the XML file behind.
            zugFeRDFile = ExportLxXML(AuftragsNr, AuftragsKennung, profile, pdfÜberschrift)

            If String.IsNullOrEmpty(Vorlage) Then
                AddLog("eine Druckvorlage ist für den Auftragstyp nicht hinterlegt, " + pdfÜberschrift + " " + AuftragsNr,, LogIcons.Error)
                Return False
            End If

            ' A caller-supplied path is kept; otherwise a Lieferschein with number 4711 becomes
            ' AuftragsExPDFDir\Lieferschein-4711.pdf.
            If String.IsNullOrEmpty(pdfFile) Then pdfFile = selectedProfile.AuftragsExPDFDir + "\" + pdfÜberschrift + "-" + AuftragsNr + ".pdf"

            AddLog("Druck Vorlage erfolgreich erstellt, " + pdfÜberschrift + " " + AuftragsNr,, LogIcons.Success)


            dieProcess.StartInfo.FileName = "java"
            ' The paths are wrapped in quotes (Chr(34)) so they may contain spaces. fop.jar and
            ' fop.xconf are resolved against the working directory. Every backslash in the
            ' argument string is replaced with the platform separator.
            dieProcess.StartInfo.Arguments = ("-jar fop.jar -c fop.xconf -xsl " + Chr(34) + Vorlage + Chr(34) + " -xml " + Chr(34) + zugFeRDFile + Chr(34) + " -pdf " + Chr(34) + pdfFile + Chr(34)).Replace("\", IO.Path.DirectorySeparatorChar)
            dieProcess.StartInfo.ErrorDialog = True
            dieProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

            AddLog("Datei " + pdfÜberschrift + "-" + AuftragsNr + ".pdf wird erstellt",, LogIcons.Success)

            dieProcess.Start()

            ' This waits at most 30 seconds. Printing goes ahead only when FOP has ended in time
            ' with exit code 0.
            If Not dieProcess.WaitForExit(30000) OrElse dieProcess.ExitCode <> 0 Then
                Throw New Exception("java/FOP wurde nicht rechtzeitig oder nicht erfolgreich beendet")
            End If

            System.Threading.Thread.Sleep(500)

            AddLog("Datei " + pdfÜberschrift + "-" + AuftragsNr + ".pdf wird gedruckt",, LogIcons.Success)

            ' Order confirmations are only generated. Every other type sends one copy to the
            ' profile's printer.
            Select Case AuftragsKennung
                Case IPluginLP.Ordertype.Auftragsbestätigung
                Case Else : SendToPrinter(pdfFile, selectedProfile.Printer, selectedProfile.PrintAuto, 1)
            End Select

            System.Threading.Thread.Sleep(500)

            If selectedProfile.DocumentAutoopen Then
                Try
                    AddLog("öffne " + pdfFile,, LogIcons.Info)
                    Process.Start(pdfFile)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            ' Clearing the ByRef path tells the caller that no usable PDF exists.
            pdfFile = String.Empty
            AddLog("FOP PDF Erzeugung fehlgeschlagen, " + pdfÜberschrift + " " + AuftragsNr,, LogIcons.Error)
            AddLog(ex.Message,, LogIcons.Error)
        Finally
            ' The Finally block also runs on the early Return for a missing template, so the
            ' process object is always disposed.
            dieProcess.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Changes, deletions and renames in the watched folder are ignored.
    ''' </summary>
    Private Sub FileSystemWatcher_Changed(sender As Object, e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher.Changed, FileSystemWatcher.Deleted, FileSystemWatcher.Renamed
    End Sub

    ''' <summary>
    ''' A new import file is only preselected in the open dialog. This happens only when
    ''' Direktimport is off and the packing grid is empty, so a file in progress is never replaced.
    ''' </summary>
    Private Sub FileSystemWatcher_Created(sender As Object, e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher.Created
        If Path.GetExtension(e.FullPath).ToLower = ".csv" Or Path.GetExtension(e.FullPath).ToLower = "." + CType(selectedProfile.Filetype, IPluginLP.Filetype).ToString() Then
            If Not selectedProfile.Direktimport Then
                If frmPack.dgv.Rows.Count = 0 Then  'keine Importdatei laden solange Positionen nicht verarbeitet sind
                    OpenFileDialog.FileName = e.FullPath
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' füllt die Profile im Multimenü
    ''' </summary>
    Public Sub FillProfiles()
        ' The profile files are read from a fixed folder under ApplicationData. Each item shows
        ' the file name without ".lpp" and keeps the full path in Tag for loading.
        Dim profilitem As ToolStripMenuItem

        ' The menu is cleared first, so calling this again does not duplicate entries.
        ProfileToolStripMenuItem.DropDownItems.Clear()

        For Each Datei In Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Profiles", "*.lpp")
            profilitem = New ToolStripMenuItem

            profilitem.CheckOnClick = True
            ' Replace removes every ".lpp" in the full path before the file name is taken.
            profilitem.Text = Path.GetFileName(Datei.Replace(".lpp", ""))
            profilitem.Tag = Datei

            ' A case-sensitive comparison with the stored full path, whatever its separators ("\" stored, "/" from Mono).
            If Datei.Replace("\", "/") = rw.Read("profil").Replace("\", "/") Then
                profilitem.Checked = True
            End If

            ProfileToolStripMenuItem.DropDownItems.Add(profilitem)
            AddHandler profilitem.Click, AddressOf profilitem_OnClick
        Next
    End Sub

    ''' <summary>
    ''' Checks only the clicked item (matched by Text), saves the current profile to its stored
    ''' path, loads the clicked one and stores its path. The connection is then reopened for that
    ''' profile's database, and the application ends if the connection cannot be made.
    ''' </summary>
    Protected Sub profilitem_OnClick(sender As Object, e As EventArgs)
        For Each menuItem As ToolStripMenuItem In ProfileToolStripMenuItem.DropDownItems
            If menuItem.Text <> sender.Text Then
                menuItem.Checked = False
            Else
                menuItem.Checked = True

                ' The old connection is closed before the database can change.
                lc.Close()

                Try
                    ' The current profile must be written back while rw still holds its path.
                    ' Saving "profil" first would overwrite the newly chosen file instead.
                    Serializer.SerializeProfile(selectedProfile, rw.Read("profil"))
                    selectedProfile = Serializer.DeSerializeProfile(sender.Tag)
                    rw.Save("profil", sender.Tag)
                    CheckProfilverzeichnisse()
                    AddLog("Profil " + Path.GetFileName(sender.Tag.Replace(".lpp", "")) + " geladen",, LogIcons.Success)
                    Text = String.Format("ZalleNor Version {0}, Profil: " + selectedProfile.Profilname, My.Application.Info.Version.ToString)
                Catch ex As Exception
                    AddLog("Profil kann nicht geladen werden " + ex.Message,, LogIcons.Error)
                End Try

                ' If loading failed, selectedProfile is still the old profile, so this reconnects
                ' to the old database.
                lc.Company = selectedProfile.LexwareDatabase

                Try
                    lc.ConnectToCompany()
                Catch ex As Exception
                    AddLog(ex.Message,, LogIcons.Error)
                    Exit Sub
                End Try

                If Not lc.Connect Then
                    MessageBox.Show("Konnte keine Verbindung zu Mandant " + lc.Company + " aufbauen", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                    Exit Sub
                Else
                    AddLog("Verbindung zu Lexwaremandant " + lc.Company + " hergestellt",, LogIcons.Success)
                End If
            End If
        Next
    End Sub

    Private Sub NeuesProfilToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NeuesProfilToolStripMenuItem.Click
        Dim oldProfile As String = rw.Read("profil")

        ' Clearing "profil" lets the dialog signal a new profile by storing its path.
        rw.Save("profil", "")

        'Aufruf der Dialoge zur Einrichtung eines neuen Profils
        frmSelect.ShowDialog()

        ' If the path is still empty after the dialog, nothing was created, and the previous
        ' profile is restored and loaded again.
        If String.IsNullOrEmpty(rw.Read("profil")) Then 'Kein neues Profil vorhanden, das bisherige zuweisen
            rw.Save("profil", oldProfile)
            selectedProfile = Serializer.DeSerializeProfile(rw.Read("profil"))
        Else
            Try
                ' The menu is rebuilt so the new file appears, checked because its path equals
                ' "profil".
                FillProfiles()
                ' The old connection is closed before the new profile's database is set.
                lc.Close()

                Try
                    selectedProfile = Serializer.DeSerializeProfile(rw.Read("profil"))
                    CheckProfilverzeichnisse()
                    AddLog("Profil " + Path.GetFileName(rw.Read("profil").Replace(".lpp", "")) + " geladen",, LogIcons.Success)
                    Text = String.Format("ZalleNor Version {0}, Profil: " + selectedProfile.Profilname, My.Application.Info.Version.ToString)
                Catch ex As Exception
                    AddLog("Profil kann nicht geladen werden",, LogIcons.Error)
                End Try

                ' A new profile gets its company as the first one does at the start.
                If selectedProfile.LexwareDatabase = "" Then frmMandant.ShowDialog()
                lc.Company = selectedProfile.LexwareDatabase

                Try
                    lc.ConnectToCompany()
                Catch ex As Exception
                    AddLog(ex.Message,, LogIcons.Error)
                    Exit Sub
                End Try

                If Not lc.Connect Then
                    MessageBox.Show("Konnte keine Verbindung zu Mandant " + lc.Company + " aufbauen", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                Else
                    AddLog("Verbindung zu Lexwaremandant " + lc.Company + " hergestellt",, LogIcons.Success)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
