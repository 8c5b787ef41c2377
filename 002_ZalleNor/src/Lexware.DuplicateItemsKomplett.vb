' Copies one order position into FK_AuftragPos under a new order number and kind, then books the
' stock movements that follow from it. DuplicateItemsKomplett reads every column of the source row
' and adds one parameter per column to a LexCommandBuilder. Keys, quantities, position numbers,
' prorated sums, timestamps and user are recomputed; other columns are copied by data type. The
' insert runs through main.lc, and only after it succeeds are stock, batch, journal and
' reservation bookings made for kinds LS, RG and WE. EscapeSqlText prepares values for the SQL
' text that the many lookup queries build by concatenation.
Imports Newtonsoft.Json
Imports RestSharp
Imports Sap.Data.SQLAnywhere
Imports ZalleNor.Functions
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports s2industries.ZUGFeRD
Imports System.Data.SqlClient

Partial Public Class Lexware

    ''' <summary>
    ''' Fügt alles um FK_Auftrag ein
    ''' </summary>
    Private Function DuplicateItemsKomplett(row As DataRow, AuftragsNr As String, Kennung As Lexware.Type, qty As Double, descr As String,
                                            Gesamtartikelmenge As Double) As Boolean
        ' Becomes True only when the position insert succeeds; the stock bookings below can return
        ' False on their own failures but never set it.
        Dim results As Boolean = False
        ' The new position key is the current highest LNr plus one, read before the insert
        ' (highest 540 gives 541). The same value later links batch bookings to this position.
        Dim LNr As String = main.lc.GetMax("FK_AuftragPos", "LNr") + 1
        ' Collects one parameter per column; a column that gets no AddParameter call is simply
        ' left out of the INSERT.
        Dim data As LexCommandBuilder = New LexCommandBuilder
        Dim cmd As SACommand
        Dim lNrNeu As Object

        If qty <= 0 And row.Item("PosTyp") <> 2 Then
        End If

        If row IsNot Nothing Then
            ' Columns are matched by name. Any column not named below is bound by its prefix or
            ' data type in Case Else.
            For i As Integer = 0 To row.ItemArray.Count - 1
                Select Case row.Table.Columns(i).ColumnName
                    Case "LNr"
                        data.AddParameter(row.Table.Columns(i).ColumnName, LNr, SADbType.VarChar)
                    Case "Artikel_Menge"
                        ' Only PosTyp 0 gets a recomputed quantity. Every other type copies the
                        ' source quantity unchanged.
                        If row.Item("PosTyp") = 0 Then
                            ' The source order is checked for this article. A count of 0 means the
                            ' article is treated as new, and the full qty is used.
                            If main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE AuftragsNr = '" & EscapeSqlText(row.Item("AuftragsNr")) & "' AND AuftragsKennung = '" & EscapeSqlText(row.Item("AuftragsKennung")) & "' AND ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "'") > 0 Then 'Prüfen, ob Artikel schon vorhanden ist
                                ' Overwrites the Gesamtartikelmenge argument with the article's
                                ' total quantity in the source order. That total is also used
                                ' later for the Specialcode cap and the sum proration.
                                Gesamtartikelmenge = main.lc.GetValue("SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE AuftragsNr = '" & EscapeSqlText(row.Item("AuftragsNr")) & "' AND AuftragsKennung = '" & EscapeSqlText(row.Item("AuftragsKennung")) & "' AND ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "'")
                                ' Menge is how much of the article the target order already holds,
                                ' so Gesamtartikelmenge - Menge - qty is what would remain open
                                ' after this copy.
                                Dim Menge As Double = main.lc.GetValue("SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE AuftragsNr = '" & EscapeSqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "' AND ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "'")
                                ' Example: source total 10, target already 3, qty 4 leaves 3, so a
                                ' quantity is chosen. With qty 8 the rest is -1 and the position
                                ' gets quantity 0. A negative source total always passes.
                                If (Gesamtartikelmenge - Menge - qty >= 0) Or (main.selectedProfile.Pos_nicht_zusammenfassen = True And Gesamtartikelmenge - Menge - qty >= 0) Or Gesamtartikelmenge < 0 Then
                                    If main.selectedProfile.mitCharge Then
                                        ' With batch handling the requested qty is taken as it is.
                                        data.AddParameter(row.Table.Columns(i).ColumnName, qty, SADbType.Double)
                                    Else
                                        If main.selectedProfile.Pos_nicht_zusammenfassen Then
                                            ' Example: row quantity 5, total 10, Menge 3, qty 4
                                            ' gives a rest of 3. Since 5 > 3, the position gets 10
                                            ' - 3 = 7.
                                            If row.Item("Artikel_Menge") <= Gesamtartikelmenge - Menge - qty Then
                                                data.AddParameter(row.Table.Columns(i).ColumnName, row.Item("Artikel_Menge"), SADbType.Double)
                                            Else
                                                data.AddParameter(row.Table.Columns(i).ColumnName, Gesamtartikelmenge - Menge, SADbType.Double)
                                            End If
                                        Else 'Not main.selectedProfile.Pos_nicht_zusammenfassen
                                            ' Example: row quantity 5, qty 4, Menge 1 gives 5 < 3,
                                            ' which is false, so the position gets 4 - 1 = 3.
                                            If Val(row.Item("Artikel_Menge")) < qty - Menge Then
                                                data.AddParameter(row.Table.Columns(i).ColumnName, row.Item("Artikel_Menge"), SADbType.Double)
                                            Else
                                                data.AddParameter(row.Table.Columns(i).ColumnName, qty - Menge, SADbType.Double)
                                            End If
                                        End If

                                    End If
                                Else
                                    ' When not enough quantity is open, the position is still
                                    ' inserted, but with quantity 0.
                                    data.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Double)
                                End If
                            Else 'wenn Artikel neu
                                data.AddParameter(row.Table.Columns(i).ColumnName, qty, SADbType.Double)
                            End If
                        Else
                            data.AddParameter(row.Table.Columns(i).ColumnName, row.Item("Artikel_Menge"), SADbType.Double)
                        End If

                    Case "AuftragsNr"
                        data.AddParameter(row.Table.Columns(i).ColumnName, AuftragsNr, SADbType.VarChar)
                    Case "AuftragsKennung"
                        data.AddParameter(row.Table.Columns(i).ColumnName, Kennung, SADbType.Int32)
                    Case "PosText"
                        If String.IsNullOrEmpty(descr) Then
                            data.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                        Else
                            ' The extra description is appended on a new line below the copied
                            ' position text.
                            data.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i) & vbCrLf & descr, SADbType.VarChar)
                        End If
                    Case "szPosNr"
                        If row.Item("PosTyp") = 0 Or row.Item("PosTyp") = 1 Or row.Item("PosTyp") = 9 Then
                            ' Counts positions of types 0, 1 and 9 already in the target order and
                            ' adds 1, stored as text. With 4 such positions this gives "5". Other
                            ' types skip the column entirely.
                            data.AddParameter("szPosNr", main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE PosTyp IN (0,1,9) AND AuftragsNr = '" & EscapeSqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "'") + 1, SADbType.VarChar)
                        Else
                            Continue For
                        End If
                    Case "LfdNr"
                        ' Running number over all positions of the target order plus one. It is
                        ' counted before the insert, so the new row is not included.
                        data.AddParameter("LfdNr", main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE AuftragsNr = '" & EscapeSqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "'") + 1, SADbType.Int32)
                    Case "lVerweis_LNrAB"
                        Try
                            ' Points back to the source position's LNr. Any exception here is
                            ' swallowed, and the column is then left out.
                            data.AddParameter("lVerweis_LNrAB", row.Item("LNr"), SADbType.Int32)
                        Catch ex As Exception
                        End Try
                    Case "PosNr"
                        If row.Item("PosTyp") = 0 Or row.Item("PosTyp") = 1 Or row.Item("PosTyp") = 9 Then 'Absolute Positionsnummer
                            ' Uses the same count as szPosNr but adds 2. With 4 counted positions,
                            ' szPosNr is "5" and PosNr is 6. All other types get 0.
                            data.AddParameter("PosNr", main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE PosTyp IN (0,1,9) AND AuftragsNr = '" & EscapeSqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "'") + 2, SADbType.Int32)
                        Else
                            data.AddParameter("PosNr", 0, SADbType.Int32)
                        End If
                    Case "Saldo_Menge_geliefert"
                        ' The copy starts with nothing delivered.
                        data.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Double)
                    Case "System_created", "System_updated"
                        ' Both timestamps are set to the current time of this copy, not taken from
                        ' the source.
                        data.AddParameter(row.Table.Columns(i).ColumnName, Now, SADbType.DateTime)
                    Case "System_created_user", "System_updated_user"
                        data.AddParameter(row.Table.Columns(i).ColumnName, main.selectedProfile.user, SADbType.VarChar)

                    Case "Summen_brutto", "Summen_brutto_nach_Aufrab", "Summen_netto", "Summen_netto_nach_Aufrab", "Summen_ust_gesamt", "Summen_ust_nach_Aufrab", "dftSumme_GewinnNetto_NAR", "Artikel_Preisfaktor"
                        ' With Specialcode containing "1000", qty is capped at the row quantity.
                        ' Because qty is the parameter itself, the cap also holds for later
                        ' columns and for all stock bookings after the insert.
                        If main.selectedProfile.Specialcode.Contains("1000") And qty > row.Item("Artikel_Menge") And Gesamtartikelmenge > row.Item("Artikel_Menge") Then
                            qty = row.Item("Artikel_Menge")
                        End If

                        ' Prorates the source value per unit to qty, rounded to 2 places. Example:
                        ' Summen_netto 100, Artikel_Menge 4, qty 3 gives 75. PosTyp 1 is always
                        ' prorated when its quantity is non-zero, and Artikel_Preisfaktor is
                        ' treated the same way.
                        If row.Item("Artikel_Menge") <> 0 And ((row.Item("PosTyp") = 0 And row.Item("Artikel_Menge") > 0 And qty > 0 And row.Item(i) <> 0) Or (row.Item("PosTyp") = 0 And Gesamtartikelmenge < 0 And qty <> 0) Or row.Item("PosTyp") = 1) Then
                            data.AddParameter(row.Table.Columns(i).ColumnName, Math.Round(qty * (row.Item(i) / row.Item("Artikel_Menge")), 2), SADbType.Double)
                        ElseIf (row.Item("Artikel_Menge") > 0 And row.Item(i) <> 0) Or (Gesamtartikelmenge < 0 And row.Item("Artikel_Menge") <> 0) Then
                            ' Falls back to the plain per-unit value. With the same example that
                            ' is 100 / 4 = 25.
                            data.AddParameter(row.Table.Columns(i).ColumnName, Math.Round((row.Item(i) / row.Item("Artikel_Menge")), 2), SADbType.Double)
                        Else
                            ' A zero source quantity or value ends here, so there is no division
                            ' by zero.
                            data.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Double)
                        End If

                    Case "Verweis_StammPosNr"
                        If main.lc.CheckExistance("SELECT LfdNr FROM FK_AuftragPos WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "' AND AuftragsKennung = '1' AND LNr = '" & EscapeSqlText(row.Item("LNr")) & "'") Then
                            ' The source LfdNr is written as the reference to the original
                            ' position.
                            data.AddParameter("Verweis_StammPosNr", row.Item("LfdNr"), SADbType.Int32)
                        Else
                            data.AddParameter("Verweis_StammPosNr", row.Item("LfdNr"), SADbType.Int32)
                        End If
                    Case Else
                        ' Columns whose name starts with lowercase "l" are copied as text only
                        ' when non-null and above 0. Otherwise they are omitted from the insert.
                        If row.Table.Columns(i).ColumnName.StartsWith("l") Then
                            If Not IsDBNull(row.Item(i)) Then
                                If row.Item(i) > 0 Then
                                    data.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                                End If
                            End If

                        Else
                            ' The .NET type name without its "System." prefix picks the binding.
                            ' Numbers are bound as Double, dates as DateTime, everything else as
                            ' text.
                            Select Case row.Table.Columns(i).DataType.ToString.Replace("System.", "")
                                Case "DateTime"
                                    data.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.DateTime)
                                Case "UInt16", "Int16", "UInt32", "Int32", "UInt64", "Int64", "Single", "Double", "Decimal", "Byte"
                                    data.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.Double)
                                Case Else
                                    data.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                            End Select
                        End If

                End Select

            Next i
            ' The INSERT contains exactly the parameters collected in the loop above.
            cmd = data.InsertCommand("FK_AuftragPos")

            Try
                main.lc.ExecuteNonQuery(cmd)
                results = True
            Catch ex As Exception
                ' On failure no stock, batch or reservation booking is made.
                RaiseEvent Message("DuplicateItems " & ex.Message, "", frmMain.LogIcons.Error)
                Return False
            End Try
        End If

        ' One journal key is taken up front. It is shared by the first journal entry and every
        ' batch booking made for this position.
        lNrNeu = main.lc.GetMax("FK_Lagerjournal", "lNr") + 1

        ' A value of 1 marks an article kept in batches. Its SheetNr is passed to
        ' ChargenmengeKorrektur before any stock booking.
        Dim fSerienChargenNr As Integer = main.lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "'")
        If fSerienChargenNr = 1 Then
            ChargenmengeKorrektur(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "'"), 1)
        End If


        Select Case Kennung
            ' With ConfigStockItemOnBill off, only LS books stock; with it on, only RG does. And
            ' binds tighter than Or in that condition. The reservation update below runs for both
            ' kinds regardless.
            Case Type.LS, Type.RG
                'Bestandsführung
                '20220401 = Configeinstellung, ob Artikel gelagert werden soll, Lagerbestand ändert
                If Not ConfigStockItemOnBill And Kennung = Type.LS Or ConfigStockItemOnBill And Kennung = Type.RG Then
                    'ohne Bestandsführung soll jede Abrechnung als Lagerung anzusehen sein
                    If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "'") = 1 Then

                        ' Stock is lowered first, so aktNr, read next, is the balance after this
                        ' removal. That balance is written to the journal.
                        DecreaseLagerbestand(row.Item("ArtikelNr"), qty, "ArtikelNr", 1)
                        Dim aktNr As Double = GetLagerbestand(row.Item("ArtikelNr"), "ArtikelNr", 1)

                        Dim lagerData As LexCommandBuilder = New LexCommandBuilder
                        lagerData.AddParameter("lNr", lNrNeu, SADbType.Int32)
                        ' A removal is journalled with a negative quantity.
                        lagerData.AddParameter("dftMenge", -qty, SADbType.Double)
                        lagerData.AddParameter("dftBestand", aktNr, SADbType.Double)
                        lagerData.AddParameter("fSerienChargenNr", fSerienChargenNr, SADbType.VarChar)
                        lagerData.AddParameter("lAuftragsKennung", Kennung, SADbType.Int32)
                        lagerData.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                        lagerData.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                        lagerData.AddParameter("szBeschreibung", "Abgang", SADbType.VarChar)
                        lagerData.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                        lagerData.AddParameter("tsAktion", Now, SADbType.DateTime)
                        lagerData.AddParameter("lType", 1, SADbType.VarChar)
                        lagerData.AddParameter("lPos", 0, SADbType.VarChar)
                        ' lLagerId is only added when main.lexV is at least 2018.
                        If main.lexV >= 2018 Then
                            lagerData.AddParameter("lLagerId", 1, SADbType.VarChar)
                        End If

                        cmd = lagerData.InsertCommand("FK_Lagerjournal")
                        Try
                            main.lc.ExecuteNonQuery(cmd)
                            RaiseEvent Message("Lagerbuchung für Artikelnummer " & row.Item("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                        Catch ex As Exception
                            RaiseEvent Message("Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                            Return False
                        End Try

                        'ChargenVerkauf
                        If fSerienChargenNr = 1 Then
                            'SheetNr ChargenTablle Charge im Lagerjournal buchen

                            Dim SerienDT As DataTable = main.lc.GetTable("SELECT * FROM FK_SerienNr WHERE dftMengeFrei > 0 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "') ORDER BY RIGHT(szSerienNr,6)")

                            ' Batches are used in order of the last six characters of szSerienNr,
                            ' and each one is drained while it holds less than the remaining qty.
                            ' Example: free 4 and 10, qty 6 books 4 and then 2. A separate
                            ' remainder is counted down here, so the reservation step below still
                            ' sees the full qty. If the batches run out, the rest is not booked.
                            Dim restMenge As Double = qty
                            For Each dr As DataRow In SerienDT.Rows
                                If dr.Item("dftMengeFrei") < restMenge Then
                                    restMenge -= dr.Item("dftMengeFrei")
                                    ' Each drained batch is booked with its whole free amount. The
                                    ' position key LNr and the journal key lNrNeu stay the same
                                    ' for every batch.
                                    Chargenabbuchung(row.Item("lArtikelID"), dr.Item("szSerienNr"), dr.Item("dftMengeFrei"), LNr, AuftragsNr, Kennung, lNrNeu, 1)
                                Else
                                    Chargenabbuchung(row.Item("lArtikelID"), dr.Item("szSerienNr"), restMenge, LNr, AuftragsNr, Kennung, lNrNeu, 1)
                                    Exit For
                                End If
                            Next dr
                        End If

                    End If
                End If

                If ConfigItemReservation Then

                    ' Returns Nothing when no reservation matches, which sends control to the
                    ' UPDATE of the delivered amount.
                    Dim QueryRow As DataRow = main.lc.GetRow("SELECT * FROM FK_Artikelreservierung WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "') AND szVorgang = 'Auftrag < AB " & EscapeSqlText(row.Item("AuftragsNr")) & " >'")
                    ' The reservation is found by a text built from the source AuftragsNr. If qty
                    ' covers the open reserved amount, the reservation is closed with delivered =
                    ' reserved. Otherwise, including when no reservation row exists, qty is added
                    ' to the delivered amount, and that UPDATE matches nothing when there is no
                    ' row.
                    If QueryRow IsNot Nothing AndAlso QueryRow.Item("dftResMenge") - QueryRow.Item("dftGeliefertMenge") <= qty Then
                        main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung SET fAbgeschlossen = 1, dftGeliefertMenge = dftResMenge WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "') AND szVorgang = 'Auftrag < AB " & EscapeSqlText(row.Item("AuftragsNr")) & " >'")
                    Else
                        ' qty goes into the SQL text with its decimal comma turned into a dot, so
                        ' 2,5 becomes '2.5'.
                        main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung Set dftGeliefertMenge = dftGeliefertMenge + '" & qty.ToString.Replace(",", ".") & "' WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "') AND szVorgang = 'Auftrag < AB " & EscapeSqlText(row.Item("AuftragsNr")) & " >'")
                    End If
                End If

            Case Type.WE
                'Lagerstand reduzieren, zugehöriges Lagerjournal finden und Mengen umbuchen
                If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "'") = 1 Then
                    ' Incoming goods move qty from the ordered stock into the stock on hand. aktNr
                    ' is then read after the increase.
                    DecreaseBestellbestand(row.Item("ArtikelNr"), qty, "ArtikelNr", 1) 'Bestellbestand reduzieren
                    IncreaseLagerbestand(row.Item("ArtikelNr"), qty, "ArtikelNr", 1) 'Lagerbestand erhöhen
                    Dim aktNr As Double = GetLagerbestand(row.Item("ArtikelNr"), "ArtikelNr", 1)

                    Dim lagerData As LexCommandBuilder = New LexCommandBuilder

                    lagerData.AddParameter("lNr", lNrNeu, SADbType.Int32)
                    lagerData.AddParameter("dftMenge", qty, SADbType.Double)
                    lagerData.AddParameter("dftBestand", aktNr, SADbType.Double)
                    lagerData.AddParameter("fSerienChargenNr", fSerienChargenNr, SADbType.VarChar)
                    lagerData.AddParameter("lAuftragsKennung", Kennung, SADbType.Int32)
                    lagerData.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                    lagerData.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                    lagerData.AddParameter("szBeschreibung", "Wareneingang", SADbType.VarChar)
                    lagerData.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                    lagerData.AddParameter("tsAktion", Now, SADbType.DateTime)
                    lagerData.AddParameter("lType", 4, SADbType.VarChar)
                    ' Links to the highest LNr in FK_AuftragPos, read after the position insert
                    ' above.
                    lagerData.AddParameter("lPos", main.lc.GetMax("FK_AuftragPos", "LNr"), SADbType.Int32)
                    If main.lexV >= 2018 Then
                        lagerData.AddParameter("lLagerId", 1, SADbType.VarChar)
                    End If
                    cmd = lagerData.InsertCommand("FK_Lagerjournal")
                    Try
                        main.lc.ExecuteNonQuery(cmd)
                    Catch ex As Exception
                        RaiseEvent Message("Lagerbuchung Wareneingang Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                        Return False
                    End Try


                    lagerData = New LexCommandBuilder
                    ' The key is read again after the first entry is inserted, so both entries get
                    ' distinct numbers.
                    lagerData.AddParameter("lNr", main.lc.GetMax("FK_Lagerjournal", "lNr") + 1, SADbType.Int32)
                    lagerData.AddParameter("dftMenge", qty, SADbType.Double)
                    lagerData.AddParameter("dftBestand", aktNr, SADbType.Double)
                    lagerData.AddParameter("fSerienChargenNr", fSerienChargenNr, SADbType.VarChar)
                    lagerData.AddParameter("lAuftragsKennung", Kennung, SADbType.Int32)
                    lagerData.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                    lagerData.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                    lagerData.AddParameter("szBeschreibung", "Bestelleingang", SADbType.VarChar)
                    lagerData.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                    lagerData.AddParameter("tsAktion", Now, SADbType.DateTime)
                    lagerData.AddParameter("lType", 14, SADbType.VarChar)
                    lagerData.AddParameter("lPos", 0, SADbType.VarChar)
                    If main.lexV >= 2018 Then
                        lagerData.AddParameter("lLagerId", 1, SADbType.VarChar)
                    End If
                    cmd = lagerData.InsertCommand("FK_Lagerjournal")
                    Try
                        main.lc.ExecuteNonQuery(cmd)
                        RaiseEvent Message("Lagerbuchung für Artikelnummer " & row.Item("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                    Catch ex As Exception
                        RaiseEvent Message("Lagerbuchung Bestelleingang Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                        Return False
                    End Try

                End If

        End Select

        ' True whenever the position insert succeeded and no stock step returned False.
        Return results

    End Function

    ''' <summary>
    ''' Maskiert einen Wert für die Verwendung in einem SQL-Zeichenkettenliteral
    ''' </summary>
    Private Shared Function EscapeSqlText(value As Object) As String
        ' Apostrophes are doubled and backslashes are doubled, so O'Brien becomes O''Brien and a\b
        ' becomes a\\b. Convert.ToString turns Nothing and DBNull into an empty string.
        Return Convert.ToString(value).Replace("\", "\\").Replace("'", "''")
    End Function

End Class
