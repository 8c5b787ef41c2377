' Helpers for the packing form: they turn the grid's per-row Status tags into an overall go-ahead,
' build and run article lookups against FK_Artikel, FK_Barcode and FK_SerienNr according to the
' profile's Artikelkennung, and archive the scanner file, order PDFs and log once a job ends.
' dgv_CellContentClick writes the tags 0 to 3 after each sort. ChkdgvItemIcons, ChkdgvItemIsRed
' and ChkdgvItemsAllGreen only read those tags, and really uses the all-green check to decide
' whether to ask before continuing. main.selectedProfile, ordermain and OpenFileDialog.FileName
' are read throughout, so they need to be set before these helpers run. Splitter positions and the
' warehouse index are kept in My.Settings between sessions.
Imports System.IO

Partial Public Class frmPack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' yellow and blue share the value 2 and red is 1, so ordering by number puts green below red
    ''' below yellow. The checks in this file compare against these numeric values, not the names.
    ''' </summary>
    Enum StatusWeiterfuehren
        green = 0
        yellow = 2
        red = 1
        blue = 2
    End Enum
    Enum Chargengenerator
        Charge = 0
        Datum = 1
        Lager = 2
        empty = 3
    End Enum

    ''' <summary>
    ''' Folds the grid into one traffic-light result. It is red when any row's Status tag is 2
    ''' (actual above the upper tolerance). Otherwise it is yellow when the item count disagrees
    ''' with the grid, or any row is tagged 1 or has no tag. Otherwise it is green. Rows tagged 3
    ''' (target zero) do not change the result.
    ''' </summary>
    Private Function ChkdgvItemIcons() As StatusWeiterfuehren
        Dim statusWeiter As StatusWeiterfuehren = StatusWeiterfuehren.green
        ' The count check is skipped for direct import from the order table and when ordermain has
        ' no items. For example, 5 order items against 4 grid rows gives yellow before any row is
        ' looked at.
        If Not main.selectedProfile.DirektimportAuftragstabelle AndAlso ((Not ordermain.Items.Count = dgv.RowCount) And (Not ordermain.Items.Count = 0)) Then
            statusWeiter = StatusWeiterfuehren.yellow
        End If
        For row = 0 To dgv.Rows.Count - 1
            ' With these numbers, "< red" holds only while the result is still green. A red row
            ' sets red whatever was set before.
            If dgv.Rows(row).Cells("Status").Tag = 1 AndAlso statusWeiter < StatusWeiterfuehren.red Then
                statusWeiter = StatusWeiterfuehren.yellow
            End If
            ' There is no "< red" guard here, so an over-quantity row turns an earlier yellow
            ' result red.
            If dgv.Rows(row).Cells("Status").Tag = 2 Then
                statusWeiter = StatusWeiterfuehren.red
            End If
            ' A row without a tag counts like a short row, unless the result is already yellow or
            ' red.
            If dgv.Rows(row).Cells("Status").Tag Is Nothing AndAlso statusWeiter < StatusWeiterfuehren.red Then
                statusWeiter = StatusWeiterfuehren.yellow
            End If
        Next
        Return statusWeiter
    End Function
    ''' <summary>
    ''' Applies the same red rule as ChkdgvItemIcons without the yellow cases: the result is red as
    ''' soon as one row is tagged 2, otherwise green, including for an empty grid.
    ''' </summary>
    Private Function ChkdgvItemIsRed() As StatusWeiterfuehren
        Dim statusWeiter As StatusWeiterfuehren = StatusWeiterfuehren.green
        For row = 0 To dgv.Rows.Count - 1
            If dgv.Rows(row).Cells("Status").Tag = 2 Then
                statusWeiter = StatusWeiterfuehren.red
            End If
        Next
        Return statusWeiter
    End Function
    ''' <summary>
    ''' True only if no row has a Status tag above 0, so short (1), over (2) and zero-target (3)
    ''' rows all count as not green. An empty grid counts as all green. The loop stops at the first
    ''' such row.
    ''' </summary>
    Private Function ChkdgvItemsAllGreen() As Boolean
        Dim AllGreen As Boolean = True
        For row = 0 To dgv.Rows.Count - 1
            If dgv.Rows(row).Cells("Status").Tag > 0 Then
                AllGreen = False
                Exit For
            End If
        Next
        Return AllGreen
    End Function
    ''' <summary>
    ''' Archives the finished packing job under the profile's log directory, in folders stamped with
    ''' one timestamp taken at the start, so every folder and file of one call shares the same
    ''' suffix. With more than one order, the scanner file goes to an Auftragsdaten folder and the
    ''' log is written both there and to the Belegnummer folder. Otherwise matching PDFs and the
    ''' scanner file go into the Belegnummer folder. Failed moves are logged and do not stop the
    ''' remaining steps.
    ''' </summary>
    Public Sub MoveFile()
        ' Dots replace the colons of the time because Windows file names cannot contain colons.
        Dim additionFileName As String = " - " & Now.ToString("yyyy-MM-dd HH.mm.ss")
        If orders IsNot Nothing Then
            ' With several entries in orders, the scanner file is filed in a separate
            ' Auftragsdaten folder rather than under this order's AuftragsKey.
            If orders.Count > 1 Then
                Try
                    If File.Exists(OpenFileDialog.FileName) Then
                        If Not Directory.Exists(main.selectedProfile.Logverzeichnis & "\Auftragsdaten" & additionFileName) Then
                            Directory.CreateDirectory(main.selectedProfile.Logverzeichnis & "\Auftragsdaten" & additionFileName)
                        End If
                        File.Move(OpenFileDialog.FileName, main.selectedProfile.Logverzeichnis & "\Auftragsdaten" & additionFileName & "\" & OpenFileDialog.SafeFileName)
                        AddLog("Scannerdatei " & OpenFileDialog.FileName & " in Ablage verschoben", "", frmLog.LogIcons.Success)
                    End If
                Catch ex As Exception
                    AddLog("Scannerdatei " & OpenFileDialog.FileName & " verschieben  in Ablage fehlgeschlagen", "", frmLog.LogIcons.Error)
                End Try
                If Not Directory.Exists(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName) Then
                    Directory.CreateDirectory(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName)
                End If
                ' The log is saved here before the pointer message below is added, so only the
                ' Auftragsdaten.log copy contains that message.
                main.log.SaveLog(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & ".log", frmLog.LogMode.Packmodul)
                ' The Auftragsdaten folder is only created above when the scanner file existed, so
                ' without that file no pointer message and no second log copy are written.
                If Directory.Exists(main.selectedProfile.Logverzeichnis & "\Auftragsdaten" & additionFileName) Then
                    AddLog("Bitte hier nachschauen: " & main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & ".log", "", frmLog.LogIcons.Info)
                    main.log.SaveLog(main.selectedProfile.Logverzeichnis & "\Auftragsdaten" & additionFileName & "\Auftragsdaten.log", frmLog.LogMode.Packmodul)
                End If
            Else
                ' Zero or one order, and orders being Nothing in the outer Else, run the same
                ' steps.
                If Not Directory.Exists(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName) Then
                    Directory.CreateDirectory(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName)
                End If
                If main.selectedProfile.PDF2BestellNr Then
                    For Each singleFile As String In Directory.GetFiles(main.selectedProfile.Files2Orderpath)
                        ' The test is on the full path and is case-sensitive. For BestellNr 4711,
                        ' a file named 4711-label.pdf or 4711_x.pdf matches, while 4711.pdf does
                        ' not.
                        If (singleFile.Contains(ordermain.BestellNr & "-") Or singleFile.Contains(ordermain.BestellNr & "_")) And singleFile.Contains(".pdf") Then
                            Try
                                File.Move(singleFile, main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName & "\" & Path.GetFileName(singleFile))
                                AddLog("PDF " & singleFile & " in Ablage verschoben", "", frmLog.LogIcons.Success)
                            Catch ex As Exception
                                AddLog("PDF " & singleFile & " verschieben  in Ablage fehlgeschlagen", "", frmLog.LogIcons.Error)
                            End Try
                        End If
                    Next
                End If
                ' In this branch a missing scanner file is logged as a warning, while the
                ' multi-order branch passes over it without a message.
                If Not main.selectedProfile.DirektimportAuftragstabelle Then
                    Try
                        If File.Exists(OpenFileDialog.FileName) Then
                            File.Move(OpenFileDialog.FileName, main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName & "\" & OpenFileDialog.SafeFileName)
                            AddLog("Scannerdatei " & OpenFileDialog.FileName & " in Ablage verschoben", "", frmLog.LogIcons.Success)
                        Else
                            AddLog("Scannerdatei " & OpenFileDialog.FileName & " wurde nicht gefunden", "", frmLog.LogIcons.Exclamation)
                        End If
                    Catch ex As Exception
                        AddLog("Scannerdatei " & OpenFileDialog.FileName & " verschieben  in Ablage fehlgeschlagen", "", frmLog.LogIcons.Error)
                    End Try
                End If
                ' The log is saved last so that the move messages logged above are part of the
                ' archived log.
                main.log.SaveLog(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & ".log", frmLog.LogMode.Packmodul)

            End If
        Else
            If Not Directory.Exists(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName) Then
                Directory.CreateDirectory(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName)
            End If
            If main.selectedProfile.PDF2BestellNr Then
                For Each singleFile As String In Directory.GetFiles(main.selectedProfile.Files2Orderpath)
                    If (singleFile.Contains(ordermain.BestellNr & "-") Or singleFile.Contains(ordermain.BestellNr & "_")) And singleFile.Contains(".pdf") Then
                        Try
                            File.Move(singleFile, main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName & "\" & Path.GetFileName(singleFile))
                            AddLog("PDF " & singleFile & " in Ablage verschoben", "", frmLog.LogIcons.Success)
                        Catch ex As Exception
                            AddLog("PDF " & singleFile & " verschieben  in Ablage fehlgeschlagen", "", frmLog.LogIcons.Error)
                        End Try
                    End If
                Next
            End If
            If Not main.selectedProfile.DirektimportAuftragstabelle Then
                Try
                    If File.Exists(OpenFileDialog.FileName) Then
                        File.Move(OpenFileDialog.FileName, main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName & "\" & OpenFileDialog.SafeFileName)
                        AddLog("Scannerdatei " & OpenFileDialog.FileName & " in Ablage verschoben", "", frmLog.LogIcons.Success)
                    Else
                        AddLog("Scannerdatei " & OpenFileDialog.FileName & " wurde nicht gefunden", "", frmLog.LogIcons.Exclamation)
                    End If
                Catch ex As Exception
                    AddLog("Scannerdatei " & OpenFileDialog.FileName & " verschieben  in Ablage fehlgeschlagen", "", frmLog.LogIcons.Error)
                End Try
            End If
            main.log.SaveLog(main.selectedProfile.Logverzeichnis & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & additionFileName & "\Belegnummer_" & ReplaceInvalidFileNameChars(ordermain.AuftragsKey) & ".log", frmLog.LogMode.Packmodul)
        End If
    End Sub
    ''' <summary>
    ''' Resets the grid and the order header boxes for the next job; pass False to keep what is in
    ''' txtInput. Unbinding the DataSource and then clearing the columns leaves a grid with no rows
    ''' and no columns.
    ''' </summary>
    Private Sub ClearDGV(Optional cleartextfield As Boolean = True)
        dgv.DataSource = Nothing
        dgv.Columns.Clear()
        dgv.Tag = Nothing
        If cleartextfield Then txtInput.Text = ""
        txtAnschrift1.Text = String.Empty
        txtAuftrag2.Text = String.Empty
        txtAuftrag1.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Fills every #key1# placeholder of a caller's query with the condition that matches itemKey
    ''' under the profile's Artikelkennung. Mode 0 matches the article number, 1 a barcode via
    ''' FK_Barcode, 2 to 7 user-defined fields 1 to 6, and 8 a barcode or the article number. Single
    ''' quotes in the key are doubled so it stays one SQL string literal; for example, O'Neil
    ''' becomes 'O''Neil'.
    ''' </summary>
    Private Function querykey(query As String, itemKey As String) As String
        If main.selectedProfile.Artikelkennung = 0 Then
            query = Replace(query, "#key1#", "ArtikelNr = '" & Replace(itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 1 Then
            query = Replace(query, "#key1#", "SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & Replace(itemKey, "'", "''") & "')")
        ElseIf main.selectedProfile.Artikelkennung = 2 Then
            query = Replace(query, "#key1#", "ISNULL(szUserdefined1,'',szUserdefined1) = '" & Replace(itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 3 Then
            query = Replace(query, "#key1#", "ISNULL(szUserdefined2,'',szUserdefined2) = '" & Replace(itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 4 Then
            query = Replace(query, "#key1#", "ISNULL(szUserdefined3,'',szUserdefined3) = '" & Replace(itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 5 Then
            query = Replace(query, "#key1#", "ISNULL(szUserdefined4,'',szUserdefined4) = '" & Replace(itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 6 Then
            query = Replace(query, "#key1#", "ISNULL(szUserdefined5,'',szUserdefined5) = '" & Replace(itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 7 Then
            query = Replace(query, "#key1#", "ISNULL(szUserdefined6,'',szUserdefined6) = '" & Replace(itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 8 Then
            query = Replace(query, "#key1#", "SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & Replace(itemKey, "'", "''") & "') OR ArtikelNr = '" & Replace(itemKey, "'", "''") & "'")
        Else
            ' For any other Artikelkennung the key is not used and the placeholder becomes the
            ' bare column name.
            query = Replace(query, "#key1#", "ArtikelNr")
        End If
        Return query
    End Function
    ''' <summary>
    ''' Resolves a scanned item key to an article number with the same Artikelkennung modes as
    ''' querykey. Unknown modes fall back to a plain article-number match, and the user-defined
    ''' fields are compared without ISNULL. If nothing is found and the item carries a serial
    ''' number, the article is looked up through FK_SerienNr using the item's LIKE pattern. If that
    ''' also fails, the key itself is returned, so the result is only empty when the key is.
    ''' </summary>
    Public Function GetArtikelNr(item As IPluginLP.item) As String
        Dim found As String
        If main.selectedProfile.Artikelkennung = 0 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(item.itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 1 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & Replace(item.itemKey, "'", "''") & "')")
        ElseIf main.selectedProfile.Artikelkennung = 2 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined1 = '" & Replace(item.itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 3 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined2 = '" & Replace(item.itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 4 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined3 = '" & Replace(item.itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 5 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined4 = '" & Replace(item.itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 6 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined5 = '" & Replace(item.itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 7 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined6 = '" & Replace(item.itemKey, "'", "''") & "'")
        ElseIf main.selectedProfile.Artikelkennung = 8 Then
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & Replace(item.itemKey, "'", "''") & "') OR ArtikelNr = '" & Replace(item.itemKey, "'", "''") & "'")
        Else
            found = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(item.itemKey, "'", "''") & "'")
        End If
        If String.IsNullOrEmpty(found) Then
            If Not String.IsNullOrEmpty(item.Seriennummer) Then
                ' The count guard keeps the join query from running when no serial entry matches
                ' the pattern.
                If main.lc.GetValue("SELECT COUNT(*) FROM FK_SerienNr WHERE szSerienNr LIKE '" & Replace(item.ChargeneintragLike, "'", "''") & "'") > 0 Then
                    found = main.lc.GetValue("SELECT a.ArtikelNr FROM FK_SerienNr s, FK_Artikel a WHERE s.lArtikelID = a.SheetNr AND s.szSerienNr LIKE '" & Replace(item.ChargeneintragLike, "'", "''") & "'")
                    If main.lc.GetValue("SELECT COUNT(*) FROM FK_SerienNr WHERE szSerienNr LIKE '" & Replace(item.ChargeneintragLike, "'", "''") & "'") = 1 Then
                    End If
                End If
            End If
        End If
        If String.IsNullOrEmpty(found) Then
            found = item.itemKey
        End If
        Return found
    End Function
    ''' <summary>
    ''' Completes a partial charge. Only when exactly one serial entry with free quantity above 0
    ''' matches ChargeneintragLike does the item receive the full serial number and that entry's
    ''' free quantity as qty. With no match, several matches or an empty pattern, the item is
    ''' returned unchanged.
    ''' </summary>
    Public Function GetFullChargeFromLikePart(item As IPluginLP.item) As IPluginLP.item
        If Not String.IsNullOrEmpty(item.ChargeneintragLike) Then
            If main.lc.GetValue("SELECT COUNT(*) FROM FK_SerienNr WHERE dftMengeFrei > 0 AND szSerienNr LIKE '" & Replace(item.ChargeneintragLike, "'", "''") & "'") = 1 Then
                item.ChargeneintragSet = CStr(main.lc.GetValue("SELECT szSerienNr FROM FK_SerienNr WHERE dftMengeFrei > 0 AND szSerienNr LIKE '" & Replace(item.ChargeneintragLike, "'", "''") & "'"))
                ' This lookup reads the serial through ChargeneintragGet with an exact match, and
                ' it runs after ChargeneintragSet has been written.
                item.qty = CDbl(main.lc.GetValue("SELECT dftMengeFrei FROM FK_SerienNr WHERE szSerienNr = '" & Replace(item.ChargeneintragGet, "'", "''") & "'"))
            End If
        End If
        Return item
    End Function
    ''' <summary>
    ''' Asks the user before continuing only when the profile demands confirmation and at least one
    ''' grid row is not green. Without a dialog it returns True; it returns False only when the
    ''' answer is not Yes.
    ''' </summary>
    Private Function really(Optional ByVal text As String = "Wollen Sie trotz abweichenden Mengen weiterführen?") As Boolean
        ' And is used, not AndAlso, so the grid is scanned even when the setting is off. A single
        ' zero-target row (tag 3) is enough to trigger the question.
        If main.selectedProfile.Weiterführen_bestätigen And Not ChkdgvItemsAllGreen() Then
            Dim result = MessageBox.Show(text, "Sicher?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Makes an order key usable in a folder or file name by replacing each character Windows
    ''' forbids in file names with an underscore; for example, A/17 becomes A_17.
    ''' </summary>
    Private Function ReplaceInvalidFileNameChars(ByVal file As String) As String
        Dim invalidChars = Path.GetInvalidFileNameChars()
        For Each invalidChar In invalidChars
            file = file.Replace(invalidChar, "_")
        Next
        Return file
    End Function
    Private Sub btnPacklisteErstellen_Click(sender As Object, e As EventArgs) Handles btnPacklisteErstellen.Click
        With New frmPackliste
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Runs when the form's window handle is destroyed, not on Closing. It stores the splitter
    ''' positions, which frmPack_Load restores, and the selected warehouse index in the user
    ''' settings.
    ''' </summary>
    Private Sub frmPack_Closing(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        My.Settings.SplitterdistancePackVerti = SplitContainer1.SplitterDistance
        My.Settings.SplitterdistancePackHori = SplitContainer2.SplitterDistance
        My.Settings.PackCmbLager = cmbPackLager.SelectedIndex
    End Sub
    Private Sub frmPack_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SplitContainer1.SplitterDistance = My.Settings.SplitterdistancePackVerti
        SplitContainer2.SplitterDistance = My.Settings.SplitterdistancePackHori
        ' The file import panel is shown only when PackShowDateiimport is set.
        SplitContainer2.Panel2Collapsed = Not My.Settings.PackShowDateiimport
        txtInput.Focus()
    End Sub
    ''' <summary>
    ''' Pulls focus back to txtInput whenever it leaves, so keyboard input keeps landing there. The
    ''' exceptions are file import mode and a move to the warehouse combo box.
    ''' </summary>
    Private Sub LostFocus_Load(sender As Object, e As EventArgs) Handles txtInput.LostFocus
        If Not main.selectedProfile.DateiimportPack AndAlso Not cmbPackLager.Focused Then
            txtInput.Focus()
        End If
    End Sub
    Private Sub btnverwerfen_Click(sender As Object, e As EventArgs) Handles btnverwerfen.Click
        ClearDGV()
    End Sub
    ''' <summary>
    ''' For profiles whose Specialcode contains 1032, the item's charge is accepted only if an order
    ''' position of the current AuftragsKennung and AuftragsNr for the same article names it in a
    ''' PosText that also contains "Charge:". A rejected charge is logged, the item's qty is set to
    ''' 0 through the ByRef parameter, and an empty string is returned. Otherwise the charge is
    ''' returned unchanged.
    ''' </summary>
    Private Function CheckSondercode(ByRef obj As Object) As Object
        If main.selectedProfile.Specialcode.Contains("1032") Then
            If main.lc.CheckExistance("SELECT * FROM FK_AuftragPos WHERE ArtikelNr = '" & Replace(obj.itemKey, "'", "''") & "' " &
                                                 "AND PosText LIKE ('%Charge:%') AND PosText LIKE ('%" & Replace(obj.ChargeneintragGet, "'", "''") & "%') " &
                                                 "AND AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr IN ('" & Replace(AuftragsNr, "'", "''") & "')") Then
                Return obj.ChargeneintragGet
            Else
                AddLog("Charge stimmt nicht mit Vorgabe aus Auftrag überein", "", frmLog.LogIcons.Error)
                obj.qty = 0
                Return ""
            End If
        Else
            Return obj.ChargeneintragGet
        End If
    End Function
    ''' <summary>
    ''' Handles Sorted despite its name: after each sort it recomputes every row's Status image and
    ''' Tag, with the image index equal to the tag. A target of 0 gives 3, within tolerance gives 0,
    ''' above target plus the positive percentage gives 2, and below target minus the negative
    ''' percentage gives 1. For example, target 10 with +10 % and −5 % gives bounds 11 and 9.5, so
    ''' 10 is tagged 0, 12 is tagged 2 and 9 is tagged 1.
    ''' </summary>
    Private Sub dgv_CellContentClick(sender As Object, e As EventArgs) Handles dgv.Sorted
        For row = 0 To dgv.Rows.Count - 1
            ' The zero-target case is checked first, so such rows are tagged 3 whatever amount was
            ' packed.
            If dgv.Rows(row).Cells(main.Sollspalte).Value = 0 Then
                dgv.Rows(row).Cells("Status").Value = frmMain.imgIcons.Images(3)
                dgv.Rows(row).Cells("Status").Tag = 3
            ElseIf dgv.Rows(row).Cells(main.Sollspalte).Value + (dgv.Rows(row).Cells(main.Sollspalte).Value * (main.selectedProfile.erlaubte_Abweichung_pos / 100)) >= dgv.Rows(row).Cells("Menge ist").Value _
                And dgv.Rows(row).Cells(main.Sollspalte).Value - (dgv.Rows(row).Cells("Menge Soll").Value * (main.selectedProfile.erlaubte_Abweichung_neg / 100)) <= dgv.Rows(row).Cells("Menge ist").Value Then
                dgv.Rows(row).Cells("Status").Value = frmMain.imgIcons.Images(0)
                dgv.Rows(row).Cells("Status").Tag = 0
            ElseIf dgv.Rows(row).Cells(main.Sollspalte).Value + (dgv.Rows(row).Cells(main.Sollspalte).Value * (main.selectedProfile.erlaubte_Abweichung_pos / 100)) < dgv.Rows(row).Cells("Menge ist").Value Then
                dgv.Rows(row).Cells("Status").Value = frmMain.imgIcons.Images(2)
                dgv.Rows(row).Cells("Status").Tag = 2
            ElseIf dgv.Rows(row).Cells(main.Sollspalte).Value - (dgv.Rows(row).Cells(main.Sollspalte).Value * (main.selectedProfile.erlaubte_Abweichung_neg / 100)) > dgv.Rows(row).Cells("Menge ist").Value Then
                dgv.Rows(row).Cells("Status").Value = frmMain.imgIcons.Images(1)
                dgv.Rows(row).Cells("Status").Tag = 1
            End If
        Next
        dgv.Refresh()
    End Sub
End Class
