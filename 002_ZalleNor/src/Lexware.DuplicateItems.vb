Imports System.Net.Http.Headers
Imports System.Security.Cryptography
Imports System.Windows
Imports LexCom.XprecisionMgmt
Imports PdfSharp.Drawing
Imports Renci.SshNet.Messages
Imports s2industries.ZUGFeRD
Imports Sap.Data.SQLAnywhere
Imports PdfiumViewer
Imports System.Data.Odbc
Imports System.Web.Services.Protocols

Partial Public Class Lexware

    ''' <summary>
    ''' Copies one FK_AuftragPos row into a new position of the document given by AuftragsNr and
    ''' Kennung, then books stock for it. The column loop builds the insert parameters and
    ''' recalculates quantity, position numbers and amounts on the way. After a successful insert
    ''' come the stock journal entries, batch and storage-location bookings and reservation updates,
    ''' either once per matching entry in items (DatensammlerimportTyp 3) or once for the whole qty.
    ''' qty_ret returns the quantity decided for the position, and chargen receives the batch
    ''' numbers booked in the non-item path.
    ''' </summary>
    Private Function DuplicateItems(ByVal row As DataRow, ByVal AuftragsNr As String, ByVal Kennung As Type, ByVal qty As Double, ByVal descr As String, ByVal Gesamtartikelmenge As Double, ByVal items As Collection, ByRef chargen As List(Of String), ByRef qty_ret As Double, ByVal ItemDatei As IPluginLP.item) As Boolean
        'Positionen hinzufuegen
        Dim lc As New LexCommandBuilder
        Dim cmd As SACommand
        ' The new position key is the current highest LNr plus one, read before any insert. It is
        ' kept as a string because it serves both as the LNr parameter and as lAuftragsPosID in
        ' the FK_SerNrAuftPos lookups further down, so every batch link check refers to the
        ' position written here. Example: a highest LNr of 120 gives "121".
        Dim LNr_String As String = main.lc.GetMax("FK_AuftragPos", "LNr") + 1

        ' False is the starting result. It becomes True only after the position insert succeeds,
        ' and the journal failure paths set it back to False.
        DuplicateItems = False

        ' Without a source row nothing is inserted and the method goes straight to returning
        ' False.
        If row IsNot Nothing Then
            ' Any exception while the parameters are collected is handled by the Catch after the
            ' loop, so a bad column stops the copy before anything is written.
            Try
                'alle Spalten durchgehen und Werte in den Katalog uebernehmen
                For k As Integer = 0 To row.ItemArray.Count - 1

                    ' The column name picks the rule for each value, and lc collects one parameter
                    ' per handled column. Columns are visited in table order, so the PosText and
                    ' amount cases see a qty changed by the Artikel_Menge case only when that
                    ' column comes before them in the table. A column for which no parameter is
                    ' added is simply not part of the insert built after the loop.
                    Dim Spaltenname As String = row.Table.Columns(k).ColumnName
                    Select Case Spaltenname
                        Case "LNr"
                            lc.AddParameter(row.Table.Columns(k).ColumnName, LNr_String, SADbType.VarChar)

                        Case "Artikel_Menge"
                            ' qty_ret starts as the requested quantity. The branches below
                            ' overwrite it wherever the new position gets a different amount.
                            qty_ret = qty
                            ' Only PosTyp 0 goes through the quantity calculation. Every other
                            ' type copies the source quantity (see the final Else of this case).
                            If row.Item("PosTyp") = 0 Then
                                ' The count uses the source row's own AuftragsNr and
                                ' AuftragsKennung, so it asks whether the article appears in the
                                ' source document at all. Only then is the amount already present
                                ' in the target document read.
                                If main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE AuftragsNr = '" & row.Item("AuftragsNr").ToString.Replace("'", "''") & "' AND AuftragsKennung = '" & row.Item("AuftragsKennung") & "' AND ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'") > 0 Then
                                    ' Sum of Artikel_Menge already present in the target document
                                    ' for this article, which is the amount written by earlier
                                    ' copies.
                                    Dim alte_mengen_summe As Double = main.lc.GetValue("SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE AuftragsNr = '" & If(AuftragsNr, "").Replace("'", "''") & "' AND AuftragsKennung = '" & Kennung & "' AND ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'")
                                    ' The quantity is recalculated when any of three conditions
                                    ' holds: the request covers at least what is already there;
                                    ' unmerged positions still fit into Gesamtartikelmenge; or
                                    ' Gesamtartikelmenge is negative. VB Or and And evaluate every
                                    ' operand. Example: with qty 3, alte_mengen_summe 4,
                                    ' Gesamtartikelmenge 10 and Pos_nicht_zusammenfassen set, 3 -
                                    ' 4 is negative, but 10 - 4 - 3 = 3 is not, so the branch is
                                    ' taken.
                                    If qty - alte_mengen_summe >= 0 Or (main.selectedProfile.Pos_nicht_zusammenfassen And (Gesamtartikelmenge - alte_mengen_summe - qty) >= 0) Or Gesamtartikelmenge < 0 Then
                                        ' With Pos_nicht_zusammenfassen each copy becomes its own
                                        ' position. Its quantity is limited by the source row and
                                        ' by what remains of the total.
                                        If (main.selectedProfile.Pos_nicht_zusammenfassen) Then
                                            ' Tests whether the whole source quantity still fits
                                            ' into what remains after earlier copies and this
                                            ' request. Example: Gesamtartikelmenge 10, 2 already
                                            ' copied and qty 3 leave 5, so a source Artikel_Menge
                                            ' of 4 fits.
                                            If row.Item("Artikel_Menge") <= Gesamtartikelmenge - alte_mengen_summe - qty Then 'wenn Artikelmenge kleiner sPM und gr.glz Menge, dann Artikelmenge übetragen
                                                ' A request at least as large as the source position
                                                ' is cut down to the source quantity. qty follows,
                                                ' so the amounts and stock bookings below use the
                                                ' reduced value.
                                                If qty >= row.Item("Artikel_Menge") Then
                                                    lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item("Artikel_Menge"), SADbType.Double)
                                                    qty = row.Item("Artikel_Menge")
                                                    qty_ret = row.Item("Artikel_Menge")
                                                Else
                                                    ' A request smaller than the source position is
                                                    ' written unchanged.
                                                    lc.AddParameter(row.Table.Columns(k).ColumnName, qty, SADbType.Double)
                                                End If

                                            Else 'wenn Artikelmenge groesser gr.glz, dann prüfen ob noch Menge von gr.glz uebrig ist, wenn ja dann Rest der Menge uebertragen
                                                ' When the source quantity does not fit, the
                                                ' requested qty is still written, but qty_ret
                                                ' reports the remaining total. Example:
                                                ' Gesamtartikelmenge 10, 4 already copied, qty 3 and
                                                ' source 5: since 5 > 3, 3 is written and qty_ret
                                                ' becomes 6.
                                                lc.AddParameter(row.Table.Columns(k).ColumnName, qty, SADbType.Double)
                                                qty_ret = Gesamtartikelmenge - alte_mengen_summe
                                                ' If earlier copies have used up the total, the
                                                ' method returns True before the insert. No position
                                                ' and no stock booking is created for this call.
                                                If Gesamtartikelmenge - alte_mengen_summe <= 0 Then
                                                    DuplicateItems = True
                                                    Exit Function
                                                End If
                                            End If
                                        Else 'wenn Uebertragemengen zusammengefasst
                                            ' In merged mode, Pos_Menge_verteilen spreads the
                                            ' request over the source positions of the article.
                                            ' Without it, only the difference to the amount
                                            ' already copied is written.
                                            If main.selectedProfile.Pos_Menge_verteilen Then

                                                ' While the total covers the request, the written
                                                ' amount depends on how many undelivered source
                                                ' positions the article has.
                                                If Gesamtartikelmenge >= qty Then
                                                    ' If there is exactly one source position for the
                                                    ' article with Saldo_Menge_geliefert 0, it takes the
                                                    ' whole requested qty.
                                                    If main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE AuftragsNr = '" & row.Item("AuftragsNr").ToString.Replace("'", "''") & "' AND AuftragsKennung = " & row.Item("AuftragsKennung") & " AND ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "' AND Saldo_Menge_geliefert = 0") = 1 Then
                                                        lc.AddParameter(row.Table.Columns(k).ColumnName, qty, SADbType.Double)
                                                        qty_ret = qty
                                                    Else
                                                        ' Otherwise a position receives at most its own
                                                        ' Artikel_Menge. qty and qty_ret are lowered to that
                                                        ' value when the request is larger.
                                                        If row.Item("Artikel_Menge") >= qty Then 'wenn Artikelmge >= gr.glz Menge, dann gr.glz Menge uebertragen.
                                                            lc.AddParameter(row.Table.Columns(k).ColumnName, qty, SADbType.Double)
                                                        Else 'wenn Artikelmenge < gr.glz Menge, dann Artikelmenge übertragen
                                                            lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item("Artikel_Menge"), SADbType.Double)
                                                            qty = row.Item("Artikel_Menge")
                                                            qty_ret = row.Item("Artikel_Menge")
                                                        End If
                                                    End If
                                                Else
                                                    ' When the request exceeds the total and nothing has
                                                    ' been copied yet, the surplus is added to the
                                                    ' source quantity. Example: qty 12,
                                                    ' Gesamtartikelmenge 10 and source Artikel_Menge 10
                                                    ' give a rest of 2 and a written quantity of 12.
                                                    If alte_mengen_summe = 0 Then
                                                        Dim rest_Menge_aktuell As Double = qty - Gesamtartikelmenge
                                                        lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item("Artikel_Menge") + rest_Menge_aktuell, SADbType.Double)
                                                        qty = row.Item("Artikel_Menge") + rest_Menge_aktuell
                                                        qty_ret = row.Item("Artikel_Menge") + rest_Menge_aktuell
                                                    Else
                                                        ' Once something has been copied, only the source
                                                        ' quantity is written, and qty and qty_ret take it
                                                        ' over.
                                                        lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item("Artikel_Menge"), SADbType.Double)
                                                        qty = row.Item("Artikel_Menge")
                                                        qty_ret = row.Item("Artikel_Menge")
                                                    End If
                                                End If

                                            Else
                                                ' Writes only the part not yet copied. Example: qty
                                                ' 10 with 4 already in the target document writes 6,
                                                ' and qty and qty_ret both become 6.
                                                lc.AddParameter(row.Table.Columns(k).ColumnName, qty - alte_mengen_summe, SADbType.Double)
                                                qty = qty - alte_mengen_summe
                                                qty_ret = qty
                                            End If
                                        End If
                                    Else

                                        ' Reached when the request is below the amount already
                                        ' copied and neither other clause of the condition holds.
                                        ' A non-zero qty is written unchanged.
                                        If qty <> 0 Then
                                            lc.AddParameter(row.Table.Columns(k).ColumnName, qty, SADbType.Double)
                                        Else
                                            ' A zero request is written as 0. The zero qty later
                                            ' selects the zero-quantity text and zero amounts and
                                            ' ends the call right after the insert.
                                            lc.AddParameter(row.Table.Columns(k).ColumnName, 0, SADbType.Double)
                                            qty = 0
                                            qty_ret = 0
                                        End If
                                    End If
                                Else
                                    ' The article was not found in the source document, so the
                                    ' requested qty is written directly.
                                    lc.AddParameter(row.Table.Columns(k).ColumnName, qty, SADbType.Double)
                                End If
                            Else
                                ' Other position types copy the source quantity, and qty and
                                ' qty_ret take it over. The amounts and any stock booking below
                                ' therefore use the source amount instead of the request.
                                lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item("Artikel_Menge"), SADbType.Double)
                                qty = row.Item("Artikel_Menge")
                                qty_ret = row.Item("Artikel_Menge")
                            End If

                        Case "AuftragsNr"
                            ' The key columns are switched to the target document, so the copy
                            ' belongs there and not to the source document.
                            lc.AddParameter(row.Table.Columns(k).ColumnName, AuftragsNr, SADbType.VarChar)

                        Case "AuftragsKennung"
                            ' Kennung is written as an integer. The same value later selects the
                            ' stock booking branch after the insert.
                            lc.AddParameter(row.Table.Columns(k).ColumnName, Kennung, SADbType.Integer)

                        Case "fSerienChargenNr"
                            ' The batch flag comes from the article master FK_Artikel, not from
                            ' the source row, so the copy carries the article's current setting.
                            ' The same lookup is repeated after the insert as charge_check.
                            lc.AddParameter(row.Table.Columns(k).ColumnName, main.lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'"), SADbType.Integer)

                        Case "lLagerId"
                            ' For DatensammlerimportTyp 8, a positive LagerID from ItemDatei takes
                            ' priority. It is also written back into the row, so the warehouse
                            ' lookup after the insert uses it.
                            If main.selectedProfile.DatensammlerimportTyp = 8 AndAlso ItemDatei.LagerID > 0 Then
                                lc.AddParameter(row.Table.Columns(k).ColumnName, ItemDatei.LagerID, SADbType.Integer)
                                row.Item(k) = ItemDatei.LagerID
                            Else

                                ' Otherwise a positive warehouse id in the source row is copied
                                ' and also stored in ItemDatei.LagerID. A null, empty or
                                ' non-positive value leaves the column out of the insert.
                                If IsDBNull(row.Item(k)) = False AndAlso String.IsNullOrEmpty(row.Item(k).ToString) = False Then
                                    If CInt(row.Item(k)) > 0 Then
                                        lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item(k), SADbType.Integer)
                                        ItemDatei.LagerID = row.Item(k)
                                    End If

                                End If
                            End If


                        Case "PosText"
                            ' A zero quantity replaces the text with the profile's
                            ' Positionstext_bei_Nullmenge when one is configured. qty is only zero
                            ' here if the Artikel_Menge case already set it so, or if the request
                            ' itself was zero.
                            If qty = 0 AndAlso String.IsNullOrEmpty(main.selectedProfile.Positionstext_bei_Nullmenge) = False Then
                                lc.AddParameter(row.Table.Columns(k).ColumnName, main.selectedProfile.Positionstext_bei_Nullmenge, SADbType.VarChar)
                            Else
                                ' Otherwise the source text is kept, with descr appended on a new
                                ' line when one is passed.
                                If String.IsNullOrEmpty(descr) Then
                                    lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item(k), SADbType.VarChar)
                                Else
                                    lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item(k) & vbNewLine & descr, SADbType.VarChar)
                                End If
                            End If

                        Case "szPosNr"
                            ' Only PosTyp 0, 1 and 9 receive an szPosNr, and other types get no
                            ' parameter for it. The value is the number of such positions already
                            ' in the target document plus one, so with 3 existing positions the
                            ' copy gets "4".
                            If row.Item("PosTyp") = 0 Or row.Item("PosTyp") = 1 Or row.Item("PosTyp") = 9 Then
                                lc.AddParameter("szPosNr", main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE PosTyp IN (0,1,9) AND AuftragsNr = '" & If(AuftragsNr, "").Replace("'", "''") & "' AND AuftragsKennung = '" & Kennung & "'") + 1, SADbType.VarChar)
                            End If

                        Case "LfdNr"
                            ' LfdNr counts every position of the target document, whatever its
                            ' type, and adds one. With 5 existing positions the copy gets 6.
                            lc.AddParameter("LfdNr", main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE AuftragsNr = '" & If(AuftragsNr, "").Replace("'", "''") & "' AND AuftragsKennung = '" & Kennung & "'") + 1, SADbType.Integer)
                        Case "lVerweis_LNrAB"
                            ' The copy refers back to the source position's LNr. If reading it
                            ' fails, the exception is swallowed and the column is left out.
                            Try
                                lc.AddParameter("lVerweis_LNrAB", row.Item("LNr"), SADbType.Integer)
                            Catch ex As Exception

                            End Try


                        Case "PosNr"
                            ' PosNr uses the same count of PosTyp 0, 1 and 9 positions as szPosNr
                            ' but adds two, so 3 existing positions give 5. Every other type gets
                            ' 0.
                            If row.Item("PosTyp") = 0 Or row.Item("PosTyp") = 1 Or row.Item("PosTyp") = 9 Then
                                lc.AddParameter("PosNr", main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE PosTyp IN (0,1,9) AND AuftragsNr = '" & If(AuftragsNr, "").Replace("'", "''") & "' AND AuftragsKennung = '" & Kennung & "'") + 2, SADbType.Integer)
                            Else
                                lc.AddParameter("PosNr", 0, SADbType.Integer)
                            End If

                        Case "Saldo_Menge_geliefert"
                            ' The new position starts with nothing delivered. The undelivered
                            ' count in the distribution branch above relies on this column.
                            lc.AddParameter(row.Table.Columns(k).ColumnName, 0, SADbType.Double)

                        Case "System_created"
                            ' Creation and update columns both get the current time and the
                            ' profile user, because the row is new.
                            lc.AddParameter(row.Table.Columns(k).ColumnName, Now, SADbType.TimeStamp)
                        Case "System_updated"
                            lc.AddParameter(row.Table.Columns(k).ColumnName, Now, SADbType.TimeStamp)
                        Case "System_created_user"
                            lc.AddParameter(row.Table.Columns(k).ColumnName, main.selectedProfile.user, SADbType.VarChar)
                        Case "System_updated_user"
                            lc.AddParameter(row.Table.Columns(k).ColumnName, main.selectedProfile.user, SADbType.VarChar)

                        ' Amount columns are either scaled from the source row to the new
                        ' quantity, reduced to a per-unit value, or rebuilt from price and tax
                        ' rate. Which one applies depends on quantity and position type.
                        Case "Summen_brutto", "Summen_brutto_nach_Aufrab", "Summen_netto", "Summen_netto_nach_Aufrab", "Summen_ust_gesamt", "Summen_ust_nach_Aufrab", "dftSumme_GewinnNetto_NAR", "Artikel_Preisfaktor"
                            ' Main case: the source quantity is non-zero, and the row is either an
                            ' article position with positive qty, an article position with
                            ' non-zero qty under a negative total, or PosTyp 1. The value is
                            ' scaled by qty over the source quantity and rounded to two places.
                            ' Example: Summen_netto 50 for 5 units with qty 2 gives 20.
                            If row.Item("Artikel_Menge") <> 0 And ((row.Item("PosTyp") = 0 And qty > 0) Or ((row.Item("PosTyp") = 0 And Gesamtartikelmenge < 0) And qty <> 0) Or row.Item("PosTyp") = 1) Then

                                lc.AddParameter(row.Table.Columns(k).ColumnName, Math.Round(qty * (row.Item(k) / row.Item("Artikel_Menge")), 2), SADbType.Double)

                            ElseIf row.Item("PosTyp") = 0 And qty = 0 Then
                                ' An article position with zero quantity gets 0 in every amount
                                ' column.
                                lc.AddParameter(row.Table.Columns(k).ColumnName, 0, SADbType.Double)
                            ElseIf (row.Item("Artikel_Menge") > 0 And row.Item(k) > 0) Or (Gesamtartikelmenge < 0 And row.Item("Artikel_Menge") <> 0) Then
                                lc.AddParameter(row.Table.Columns(k).ColumnName, Math.Round(row.Item(k) / row.Item("Artikel_Menge"), 2), SADbType.Double)
                            Else
                                ' A source quantity of 0 cannot be divided, so the amounts are
                                ' rebuilt from Summen_preis and Summen_ust_proz. Example: qty 2,
                                ' price 10 and 19 percent give netto 20, brutto 23.8 and ust 3.8.
                                ' Artikel_Preisfaktor becomes qty and dftSumme_GewinnNetto_NAR
                                ' becomes 0.
                                If row.Item("Artikel_Menge") = 0 Then
                                    Select Case row.Table.Columns(k).ColumnName
                                        Case "Artikel_Preisfaktor"
                                            lc.AddParameter(row.Table.Columns(k).ColumnName, Math.Round(qty, 2), SADbType.Double)
                                        Case "Summen_netto", "Summen_netto_nach_Aufrab"
                                            lc.AddParameter(row.Table.Columns(k).ColumnName, Math.Round(qty * row.Item("Summen_preis"), 2), SADbType.Double)
                                        Case "Summen_brutto", "Summen_brutto_nach_Aufrab"
                                            lc.AddParameter(row.Table.Columns(k).ColumnName, Math.Round((qty * row.Item("Summen_preis") * (1 + (row.Item("Summen_ust_proz") / 100))), 2), SADbType.Double)
                                        Case "Summen_ust_gesamt", "Summen_ust_nach_Aufrab"
                                            lc.AddParameter(row.Table.Columns(k).ColumnName, Math.Round((qty * row.Item("Summen_preis") * (row.Item("Summen_ust_proz") / 100)), 2), SADbType.Double)
                                        Case "dftSumme_GewinnNetto_NAR"
                                            lc.AddParameter(row.Table.Columns(k).ColumnName, 0, SADbType.Double)
                                    End Select
                                Else
                                    ' A non-zero source quantity that matched none of the cases
                                    ' above, such as a non-positive amount, is written as 0.
                                    lc.AddParameter(row.Table.Columns(k).ColumnName, 0, SADbType.Double)
                                End If

                            End If


                        Case "Verweis_StammPosNr"
                            'Stammpositionsnummer einsetzen
                            If main.lc.CheckExistance("SELECT LfdNr FROM FK_AuftragPos WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "' AND AuftragsKennung = '1' AND LNr = '" & row.Item("LNr") & "'") Then
                                ' Both branches of the existence check copy the source LfdNr into
                                ' Verweis_StammPosNr. The check only decides which Try block runs,
                                ' and a read failure leaves the column out.
                                Try
                                    lc.AddParameter("Verweis_StammPosNr", row.Item("LfdNr"), SADbType.Integer)

                                Catch ex As Exception

                                End Try
                            Else
                                Try
                                    lc.AddParameter("Verweis_StammPosNr", row.Item("LfdNr"), SADbType.Integer)
                                Catch ex As Exception
                                End Try
                            End If

                        Case Else
                            'alle anderen Spalten übertragen
                            If row.Table.Columns(k).ColumnName.StartsWith("l") Then
                                ' Columns whose name starts with "l" are copied only when non-null
                                ' and greater than zero, and are then passed as VarChar. Otherwise
                                ' they are omitted from the insert.
                                If IsDBNull(row.Item(k)) = False Then
                                    If row.Item(k) > 0 Then
                                        lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item(k), SADbType.VarChar)
                                    End If
                                End If
                            Else
                                ' Remaining columns are typed by their DataType name with the
                                ' "System." prefix removed. Int32 and the other listed numeric
                                ' types map to Double, DateTime maps to TimeStamp, and everything
                                ' else, including Boolean and String, goes as VarChar.
                                Select Case row.Table.Columns(k).DataType.ToString.Replace("System.", "")
                                    Case "DateTime"
                                        lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item(k), SADbType.TimeStamp)
                                    Case "UInt16", "Int16", "UInt32", "Int32", "UInt64", "Int64", "Single", "Double", "Decimal", "Byte"
                                        lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item(k), SADbType.Double)
                                    Case Else
                                        lc.AddParameter(row.Table.Columns(k).ColumnName, row.Item(k), SADbType.VarChar)
                                End Select
                            End If


                    End Select

                Next
            Catch ex As Exception
                ' A failure while collecting parameters is logged with the article number. The
                ' call returns False before anything is inserted.
                RaiseEvent Message("DuplicateItems " & ex.Message, "ArtikelNr: " & row.Item("ArtikelNr"), frmMain.LogIcons.Error)
                DuplicateItems = False
                Return DuplicateItems
            End Try
            ' The insert into FK_AuftragPos is built from exactly the parameters collected in the
            ' loop.
            cmd = lc.InsertCommand("FK_AuftragPos")

            Try

                main.lc.ExecuteNonQuery(cmd)

                ' Success is recorded as soon as the position exists. A position with zero
                ' quantity is inserted but gets no stock, batch or reservation booking, because
                ' the method returns here.
                DuplicateItems = True
                If qty = 0 Then
                    DuplicateItems = True
                    Exit Function
                End If
            Catch ex As Exception
                ' A failed insert is logged without the article number and returns False. No stock
                ' booking is attempted.
                RaiseEvent Message("DuplicateItems " & ex.Message, "", frmMain.LogIcons.Error)
                DuplicateItems = False
                Return DuplicateItems

            End Try

        Else
            ' The row was Nothing, so DuplicateItems is still False.
            Return DuplicateItems
        End If


        ' charge_check holds the article's fSerienChargenNr. As the later comments state, 1 marks
        ' a batch article, which enables batch corrections and batch bookings.
        Dim charge_check As Integer = main.lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'")
        ' Warehouse for all stock movements below, defaulting to 1.
        Dim ursprunglager As Integer = 1

        Try
            ' The row's lLagerId is used if it exists in FK_Lager. Otherwise the first lId in
            ' ascending order is taken. Any exception in the lookup is swallowed and leaves the
            ' default of 1.
            If main.lc.CheckExistance("SELECT lId FROM FK_Lager WHERE lId='" & row.Item("lLagerId") & "'") Then
                ursprunglager = CInt(row.Item("lLagerId"))
            Else
                ursprunglager = main.lc.GetValue("SELECT lId FROM FK_Lager ORDER BY lId ASC")
            End If
        Catch ex As Exception
        End Try


        If charge_check = 1 Then
            ' For batch articles, ChargenmengeKorrektur runs once for every warehouse listed in
            ' FK_Lager, using the article's SheetNr, before any booking below.
            For Each dr As System.Data.DataRow In main.lc.GetTable("SELECT lId FROM FK_Lager").Rows
                ChargenmengeKorrektur(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'"), dr.Item("lId"))
            Next
        End If
        ' DatensammlerimportTyp 3 books each incoming item separately instead of booking qty once.
        ' Each matching item gets its own journal number, stock movement, batch step and
        ' reservation update.
        If main.selectedProfile.DatensammlerimportTyp = 3 Then
            For Each item As IPluginLP.item In items

                ' The item key is passed through GetArtikelNr before the comparison, and both
                ' sides are lowered, so case does not matter.
                If row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey.ToLower).ToLower Then
                    ' Only items whose Lagerort contains "|" are booked. Matching items without it
                    ' are skipped completely, including the reservation update.
                    If item.Lagerort.Contains("|") Then

                        ' The part before the first "|" becomes the warehouse and overrides the
                        ' one found above. It is converted implicitly to Integer, so "3 | A" gives
                        ' 3, while a non-numeric part throws out of the method.
                        ursprunglager = Split(item.Lagerort, "|")(0).Trim
                        ' Next journal number, computed per item. It is also passed to
                        ' Chargenabbuchung for this item.
                        Dim neue_lNr As Integer = main.lc.GetMax("FK_Lagerjournal", "lNr") + 1
                        Select Case Kennung
                            Case Type.RG, Type.LS
                                ' And binds tighter than Or. Stock leaves for Type.LS when
                                ' ConfigStockItemOnBill is off, and for Type.RG when it is on.
                                ' Example: with ConfigStockItemOnBill False and Kennung RG, no
                                ' stock is booked here, but the reservation update below still
                                ' runs.
                                If Not ConfigStockItemOnBill And Kennung = Type.LS Or ConfigStockItemOnBill And Kennung = Type.RG Then
                                    ' If the source document (the row's AuftragsNr and
                                    ' AuftragsKennung) is already marked bStatus_lagergebucht,
                                    ' nothing is booked, and the Exit Select below also skips the
                                    ' reservation update for this item.
                                    If main.lc.CheckExistance("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & row.Item("AuftragsNr").ToString.Replace("'", "''") & "' AND AuftragsKennung = '" & row.Item("AuftragsKennung") & "' AND bStatus_lagergebucht = 1") = False Then
                                        ' Only articles with bStatus_lager = 1 have their stock
                                        ' changed and journaled.
                                        If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'") = 1 Then
                                            ' Stock is lowered first and then read back, so
                                            ' dftBestand in the journal shows the level after this
                                            ' movement.
                                            DecreaseLagerbestand(row.Item("ArtikelNr"), item.qty, "ArtikelNr", ursprunglager)
                                            Dim neuer_bestand As Double = GetLagerbestand(row.Item("ArtikelNr"), "ArtikelNr", ursprunglager)
                                            lc = New LexCommandBuilder
                                            lc.AddParameter("lNr", neue_lNr, SADbType.Integer)
                                            ' Outgoing movements are journaled with a negative
                                            ' amount, here the item's quantity rather than qty.
                                            lc.AddParameter("dftMenge", -item.qty, SADbType.Double)
                                            lc.AddParameter("dftBestand", neuer_bestand, SADbType.Double)
                                            ' fSerienChargenNr carries charge_check, the article's
                                            ' batch flag, while szAuftragNr below is the target
                                            ' document number.
                                            lc.AddParameter("fSerienChargenNr", charge_check, SADbType.VarChar)
                                            lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                                            lc.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                                            lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                                            lc.AddParameter("szBeschreibung", "Abgang", SADbType.VarChar)
                                            lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                                            lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                                            lc.AddParameter("lType", 1, SADbType.VarChar)
                                            lc.AddParameter("lPos", 0, SADbType.VarChar)

                                            ' The lLagerId journal column is only filled when
                                            ' main.lexV is at least 2018.
                                            If main.lexV >= 2018 Then
                                                lc.AddParameter("lLagerId", ursprunglager, SADbType.VarChar)
                                            End If

                                            cmd = lc.InsertCommand("FK_Lagerjournal")


                                            Try
                                                main.lc.ExecuteNonQuery(cmd)
                                                ' The success message is logged only after the
                                                ' journal line was written.
                                                RaiseEvent Message("Lagerbuchung für Artikelnummer " & row.Item("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                                            Catch ex As Exception
                                                RaiseEvent Message("Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                                                ' A failed journal insert ends the whole call with
                                                ' False. The position and the stock change already
                                                ' exist at that point, and later items are not
                                                ' processed.
                                                DuplicateItems = False
                                                Exit Function
                                            End Try

                                            ' Path for unmerged positions whose article has a
                                            ' batch entry (fChargenNr = 1) in FK_SerienNr. The
                                            ' subquery resolves lArtikelID through the article's
                                            ' SheetNr.
                                            If main.selectedProfile.Pos_nicht_zusammenfassen AndAlso main.lc.CheckExistance("SELECT fChargenNr FROM FK_SerienNr WHERE fChargenNr = 1 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "')") Then
                                                ' The batch is booked only for a batch article, with
                                                ' a non-empty item charge, an item key equal to the
                                                ' article number without GetArtikelNr mapping, and
                                                ' an item quantity exactly equal to qty.
                                                If charge_check = 1 AndAlso (String.IsNullOrEmpty(item.charge) = False And row.Item("ArtikelNr").ToString.ToLower = item.itemKey.ToLower And item.qty = qty) Then
                                                    ' GetCharge resolves the serial entry for this
                                                    ' charge, quantity and warehouse. An existing
                                                    ' FK_SerNrAuftPos link for the new position and that
                                                    ' entry skips the booking, so the same batch is not
                                                    ' attached twice.
                                                    If main.lc.CheckExistance("SELECT * FROM FK_SerNrAuftPos WHERE lAuftragsPosID = " & LNr_String & " AND lSerienNrID = " & GetCharge(row.Item("lArtikelID"), item.charge, item.qty, ursprunglager)) = False Then
                                                        Chargenabbuchung(row.Item("lArtikelID"), item.charge, item.qty, LNr_String, AuftragsNr, Kennung, neue_lNr, ursprunglager)
                                                    End If
                                                End If

                                            ElseIf row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey.ToLower).ToLower Then
                                                ' Otherwise, for a batch article, the item's charge
                                                ' is booked with Chargenabbuchung, or an error is
                                                ' logged when the item carries no charge.
                                                If charge_check = 1 Then 'charge_check 1 = chargenartikel
                                                    If String.IsNullOrEmpty(item.charge) = False Then 'item enthält charge
                                                        RaiseEvent Message("Buchung Charge '" & item.charge & "' für Artikelnummer '" & row.Item("ArtikelNr") & "' wird durchgeführt...", "", frmMain.LogIcons.Info)
                                                        Chargenabbuchung(row.Item("lArtikelID"), item.charge, item.qty, LNr_String, AuftragsNr, Kennung, neue_lNr, ursprunglager)

                                                        ' With mitCharge_im_Lagerort and
                                                        ' mitCharge_in_Lagerort both set, the charge is also
                                                        ' taken out of its storage location via
                                                        ' Lagerortabbuchung.
                                                        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                            Lagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, 1)
                                                        End If

                                                        ' The next flag pair triggers a further location
                                                        ' booking. It uses the two parts of Lagerort as
                                                        ' warehouse and location, for example "2 | B-04"
                                                        ' gives "2" and "B-04". Without a charge or without
                                                        ' "|" it uses warehouse 1, an empty location and the
                                                        ' item date.
                                                        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                            If main.selectedProfile.DatensammlerimportTyp = 3 Then

                                                                If String.IsNullOrEmpty(item.charge) = False AndAlso item.Lagerort.Contains("|") Then
                                                                    eBayLagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, Split(item.Lagerort, "|")(0).Trim, Split(item.Lagerort, "|")(1).Trim, item.Datum)
                                                                Else
                                                                    eBayLagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, 1, "", item.Datum)
                                                                End If

                                                            Else
                                                                RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                                            End If
                                                        End If

                                                    Else
                                                        'item enthält keine charge
                                                        RaiseEvent Message("Buchung Charge '" & item.charge & "' für Artikelnummer '" & row.Item("ArtikelNr") & "' kann nicht durchgeführt werden", "", frmMain.LogIcons.Error)
                                                    End If
                                                Else
                                                    ' Non-batch articles skip the batch step but still
                                                    ' run the same flag-controlled location bookings.
                                                    If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                        Lagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, 1)
                                                    End If

                                                    If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                        If main.selectedProfile.DatensammlerimportTyp = 3 Then

                                                            If item.Lagerort.Contains("|") Then
                                                                ' For non-batch articles the further location
                                                                ' booking gets an empty charge.
                                                                eBayLagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), "", item.qty, Split(item.Lagerort, "|")(0).Trim, Split(item.Lagerort, "|")(1).Trim, item.Datum)
                                                            Else
                                                                eBayLagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), "", item.qty, 1, "", item.Datum)
                                                            End If

                                                        Else
                                                            RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                                        End If
                                                    End If
                                                End If

                                            End If

                                        End If
                                    Else
                                        ' Leaves the Select for this item, which also skips the
                                        ' reservation block below.
                                        Exit Select
                                    End If
                                End If

                                ' With ConfigItemReservation, the reservation opened for the
                                ' source document, with szVorgang 'Auftrag < AB ' plus AuftragsNr
                                ' plus ' >', is settled. Example: reserved 10, delivered 6. An
                                ' item quantity of 5 covers the open 4 and closes it, while 3
                                ' raises the delivered amount to 9.
                                If ConfigItemReservation Then
                                    Dim dr_art As DataRow = Nothing
                                    ' The article is matched by lArtikelID and the document by the
                                    ' source row's AuftragsNr, not by the target number.
                                    dr_art = main.lc.GetRow("SELECT * FROM FK_Artikelreservierung WHERE lArtikelID = '" & row.Item("lArtikelID") & "' AND szVorgang = 'Auftrag < AB " & row.Item("AuftragsNr").ToString.Replace("'", "''") & " >'")
                                    ' When no reservation row is found, the Else branch still runs
                                    ' its UPDATE with the same filter.
                                    If dr_art IsNot Nothing AndAlso dr_art.Item("dftResMenge") - dr_art.Item("dftGeliefertMenge") <= item.qty Then
                                        ' Closing sets the delivered amount to the reserved
                                        ' amount, so an over-delivery is not recorded beyond the
                                        ' reservation.
                                        main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung SET fAbgeschlossen = 1, dftGeliefertMenge = dftResMenge WHERE lArtikelID = '" & row.Item("lArtikelID") & "' AND szVorgang = 'Auftrag < AB " & row.Item("AuftragsNr").ToString.Replace("'", "''") & " >'")
                                    Else
                                        ' The quantity is formatted with the current culture and
                                        ' any comma is turned into a dot, so 2,5 becomes 2.5 in
                                        ' the SQL text.
                                        main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung Set dftGeliefertMenge = dftGeliefertMenge + '" & item.qty.ToString.Replace(",", ".") & "' WHERE lArtikelID = '" & row.Item("lArtikelID") & "' AND szVorgang = 'Auftrag < AB " & row.Item("AuftragsNr").ToString.Replace("'", "''") & " >'")
                                    End If
                                End If

                            ' For Type.WE, ordered stock is reduced, physical stock is increased,
                            ' and two journal lines are written with the item quantity.
                            Case Type.WE ' Pluginwert ist Wareneingang auch Wareneingang buchen
                                ' As for outgoing stock, only articles with bStatus_lager = 1 are
                                ' booked.
                                If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'") = 1 Then

                                    ' DecreaseBestellbestand runs before IncreaseLagerbestand. The
                                    ' level is read back afterwards, so both journal lines carry
                                    ' the new stock.
                                    DecreaseBestellbestand(row.Item("ArtikelNr"), item.qty, "ArtikelNr", ursprunglager)

                                    IncreaseLagerbestand(row.Item("ArtikelNr"), item.qty, "ArtikelNr", ursprunglager)
                                    Dim neuer_bestand As Double = GetLagerbestand(row.Item("ArtikelNr"), "ArtikelNr", ursprunglager)
                                    lc = New LexCommandBuilder
                                    lc.AddParameter("lNr", neue_lNr, SADbType.Integer)
                                    ' Incoming movements are journaled with a positive amount.
                                    lc.AddParameter("dftMenge", item.qty, SADbType.Double)
                                    lc.AddParameter("dftBestand", neuer_bestand, SADbType.Double)
                                    lc.AddParameter("fSerienChargenNr", charge_check, SADbType.VarChar)
                                    lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                                    lc.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                                    lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                                    ' Both branches write the same description, so
                                    ' mitCharge_im_Lagerort does not change this entry.
                                    If main.selectedProfile.mitCharge_im_Lagerort Then
                                        lc.AddParameter("szBeschreibung", "Wareneingang", SADbType.VarChar)
                                    Else
                                        lc.AddParameter("szBeschreibung", "Wareneingang", SADbType.VarChar)
                                    End If

                                    lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                                    lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                                    lc.AddParameter("lType", 4, SADbType.VarChar)
                                    ' lPos is the highest FK_AuftragPos LNr read after the insert.
                                    ' That is the new position unless a higher LNr exists.
                                    lc.AddParameter("lPos", main.lc.GetMax("FK_AuftragPos", "LNr"), SADbType.Integer)

                                    If main.lexV >= 2018 Then
                                        lc.AddParameter("lLagerId", ursprunglager, SADbType.VarChar)
                                    End If

                                    cmd = lc.InsertCommand("FK_Lagerjournal")


                                    Try
                                        main.lc.ExecuteNonQuery(cmd)
                                    Catch ex As Exception
                                        RaiseEvent Message("Lagerbuchung Wareneingang Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                                        ' A failure here ends the call with False after the stock
                                        ' levels were already changed. The second journal line is
                                        ' then not written.
                                        DuplicateItems = False
                                        Exit Function
                                    End Try


                                    ' A second journal line is written for the same movement. Its
                                    ' lNr is read again because the first line already used
                                    ' neue_lNr, while the batch bookings below still receive
                                    ' neue_lNr.
                                    lc = New LexCommandBuilder
                                    lc.AddParameter("lNr", main.lc.GetMax("FK_Lagerjournal", "lNr") + 1, SADbType.Integer)
                                    lc.AddParameter("dftMenge", item.qty, SADbType.Double)
                                    lc.AddParameter("dftBestand", neuer_bestand, SADbType.Double)
                                    lc.AddParameter("fSerienChargenNr", charge_check, SADbType.VarChar)
                                    lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                                    lc.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                                    lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                                    ' This line differs from the first in its description, its
                                    ' lType and an lPos of 0. Amount and stock level are the same.
                                    lc.AddParameter("szBeschreibung", "Bestelleingang", SADbType.VarChar)
                                    lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                                    lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                                    lc.AddParameter("lType", 14, SADbType.VarChar)
                                    lc.AddParameter("lPos", 0, SADbType.VarChar)

                                    If main.lexV >= 2018 Then
                                        lc.AddParameter("lLagerId", ursprunglager, SADbType.VarChar)
                                    End If

                                    cmd = lc.InsertCommand("FK_Lagerjournal")

                                    Try
                                        main.lc.ExecuteNonQuery(cmd)

                                        ' The success message is logged only after both journal
                                        ' lines were written.
                                        RaiseEvent Message("Lagerbuchung für Artikelnummer " & row.Item("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                                    Catch ex As Exception
                                        RaiseEvent Message("Lagerbuchung Bestelleingang Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                                        DuplicateItems = False
                                        Exit Function
                                    End Try

                                    If main.selectedProfile.Pos_nicht_zusammenfassen AndAlso main.lc.CheckExistance("SELECT fChargenNr FROM FK_SerienNr WHERE fChargenNr = 1 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "')") Then
                                        ' Same conditions as for outgoing stock: batch article,
                                        ' non-empty charge, item key equal to the article number
                                        ' and item quantity equal to qty.
                                        If charge_check = 1 AndAlso (String.IsNullOrEmpty(item.charge) = False And row.Item("ArtikelNr").ToString.ToLower = item.itemKey.ToLower And item.qty = qty) Then
                                            ' The same FK_SerNrAuftPos link check keeps a batch
                                            ' from being added to this position twice.
                                            If main.lc.CheckExistance("SELECT * FROM FK_SerNrAuftPos WHERE lAuftragsPosID = " & LNr_String & " AND lSerienNrID = " & GetCharge(row.Item("lArtikelID"), item.charge, item.qty, ursprunglager)) = False Then
                                                Chargenabbuchung(row.Item("lArtikelID"), item.charge, item.qty, LNr_String, AuftragsNr, Kennung, neue_lNr, ursprunglager)
                                            End If
                                        End If

                                    ElseIf row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey.ToLower).ToLower Then
                                        If charge_check = 1 Then 'charge_check 1 = chargenartikel
                                            ' Batch articles with a charge add it with
                                            ' Chargenzubuchung, passing True as the last argument.
                                            If String.IsNullOrEmpty(item.charge) = False And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey.ToLower).ToLower Then 'item enthält charge
                                                RaiseEvent Message("Buchung Charge '" & item.charge & "' für Artikelnummer '" & row.Item("ArtikelNr") & "' wird durchgeführt...", "", frmMain.LogIcons.Info)
                                                Chargenzubuchung(row.Item("lArtikelID"), item.charge, item.qty, LNr_String, AuftragsNr, Kennung, neue_lNr, ursprunglager, True)

                                                If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                    ' With both location flags set, the charge is also
                                                    ' added to its storage location via
                                                    ' Lagerortzubuchung.
                                                    Lagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, 1)
                                                End If

                                                ' The further location booking reads warehouse and
                                                ' location from the parts of Lagerort, falling back
                                                ' to warehouse 1 and an empty location.
                                                If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                    If main.selectedProfile.DatensammlerimportTyp = 3 Then

                                                        If String.IsNullOrEmpty(item.charge) = False AndAlso item.Lagerort.Contains("|") Then
                                                            eBayLagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, Split(item.Lagerort, "|")(0).Trim, Split(item.Lagerort, "|")(1).Trim, item.Datum)
                                                        Else
                                                            eBayLagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, 1, "", item.Datum)
                                                        End If

                                                    Else
                                                        RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                                    End If
                                                End If

                                            Else
                                                'item enthält keine charge
                                                RaiseEvent Message("Buchung Charge '" & item.charge & "' für Artikelnummer '" & row.Item("ArtikelNr") & "' kann nicht durchgeführt werden", "", frmMain.LogIcons.Error)
                                            End If
                                        Else
                                            If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                ' Non-batch articles skip the batch step but still
                                                ' run the flag-controlled location bookings.
                                                Lagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, 1)
                                            End If

                                            If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                If main.selectedProfile.DatensammlerimportTyp = 3 Then

                                                    If item.Lagerort.Contains("|") Then
                                                        eBayLagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), "", item.qty, Split(item.Lagerort, "|")(0).Trim, Split(item.Lagerort, "|")(1).Trim, item.Datum)
                                                    Else
                                                        eBayLagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), "", item.qty, 1, "", item.Datum)
                                                    End If

                                                Else
                                                    RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                                End If
                                            End If

                                        End If

                                    End If

                                End If
                        End Select
                    End If
                End If
            Next
        Else
            ' Without per-item import, the batch quantity of the chosen warehouse is corrected
            ' again here. This comes after the correction over all warehouses above.
            If charge_check = 1 Then
                ChargenmengeKorrektur(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'"), ursprunglager)
            End If

            ' One journal number serves the whole quantity, because qty is booked as a single
            ' movement.
            Dim neue_lNr As Integer = main.lc.GetMax("FK_Lagerjournal", "lNr") + 1
            Select Case Kennung
                Case Type.RG, Type.LS
                    ' Same rule as in the per-item path: Type.LS books when ConfigStockItemOnBill
                    ' is off, Type.RG when it is on.
                    If Not ConfigStockItemOnBill And Kennung = Type.LS Or ConfigStockItemOnBill And Kennung = Type.RG Then
                        ' An already stock-booked source document makes the Exit Select below skip
                        ' both the booking and the reservation update.
                        If main.lc.CheckExistance("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & row.Item("AuftragsNr").ToString.Replace("'", "''") & "' AND AuftragsKennung = '" & row.Item("AuftragsKennung") & "' AND bStatus_lagergebucht = 1") = False Then
                            If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'") = 1 Then
                                ' Books the final qty from the column loop. It can differ from the
                                ' requested amount, for example when a non-article position took
                                ' over the source quantity.
                                DecreaseLagerbestand(row.Item("ArtikelNr"), qty, "ArtikelNr", ursprunglager)
                                Dim neuer_bestand As Double = GetLagerbestand(row.Item("ArtikelNr"), "ArtikelNr", ursprunglager)
                                lc = New LexCommandBuilder
                                lc.AddParameter("lNr", neue_lNr, SADbType.Integer)
                                ' Outgoing movement, so the journal amount is negative.
                                lc.AddParameter("dftMenge", -qty, SADbType.Double)
                                lc.AddParameter("dftBestand", neuer_bestand, SADbType.Double)
                                lc.AddParameter("fSerienChargenNr", charge_check, SADbType.VarChar)
                                lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                                lc.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                                lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                                lc.AddParameter("szBeschreibung", "Abgang", SADbType.VarChar)
                                lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                                lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                                lc.AddParameter("lType", 1, SADbType.VarChar)
                                lc.AddParameter("lPos", 0, SADbType.VarChar)

                                If main.lexV >= 2018 Then
                                    lc.AddParameter("lLagerId", ursprunglager, SADbType.VarChar)
                                End If

                                cmd = lc.InsertCommand("FK_Lagerjournal")


                                Try
                                    main.lc.ExecuteNonQuery(cmd)
                                    RaiseEvent Message("Lagerbuchung für Artikelnummer " & row.Item("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                                Catch ex As Exception
                                    RaiseEvent Message("Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                                    ' A failed journal insert ends the call with False after the
                                    ' position and the stock change were written.
                                    DuplicateItems = False
                                    Exit Function
                                End Try

                                ' Unmerged positions of batch articles take the batch from each
                                ' item's ChargeneintragCheck and ChargeneintragGet rather than
                                ' from item.charge.
                                If main.selectedProfile.Pos_nicht_zusammenfassen AndAlso main.lc.CheckExistance("SELECT fChargenNr FROM FK_SerienNr WHERE fChargenNr = 1 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "')") Then
                                    For Each item As IPluginLP.item In items
                                        ' An item is booked only if its key equals the article
                                        ' number directly and its quantity is exactly qty.
                                        If charge_check = 1 AndAlso (item.ChargeneintragCheck And row.Item("ArtikelNr").ToString.ToLower = item.itemKey.ToLower And item.qty = qty) Then
                                            ' The FK_SerNrAuftPos link check skips batches already
                                            ' attached to the new position.
                                            If main.lc.CheckExistance("SELECT * FROM FK_SerNrAuftPos WHERE lAuftragsPosID = " & LNr_String & " AND lSerienNrID = " & GetCharge(row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, ursprunglager)) = False Then
                                                Chargenabbuchung(row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, LNr_String, AuftragsNr, Kennung, neue_lNr, ursprunglager)
                                                ' Each booked batch number is added to chargen so
                                                ' the caller receives it through the ByRef list.
                                                chargen.Add(item.ChargeneintragGet)

                                            End If
                                        End If
                                    Next

                                ElseIf main.lc.CheckExistance("SELECT * FROM FK_SerNrAuftPos WHERE lAuftragsPosID = " & LNr_String) = False Then
                                    ' Reached only when the new position has no FK_SerNrAuftPos
                                    ' link at all. Every item matching the article is then booked
                                    ' in turn.
                                    For Each item As IPluginLP.item In items
                                        If row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey.ToLower).ToLower Then
                                            If charge_check = 1 Then 'charge_check 1 = chargenartikel
                                                ' Batch articles need an item with a batch entry.
                                                ' Items without one only produce an error message.
                                                If item.ChargeneintragCheck And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey.ToLower).ToLower Then 'item enthält charge
                                                    RaiseEvent Message("Buchung Charge '" & item.ChargeneintragGet & "' für Artikelnummer '" & row.Item("ArtikelNr") & "' wird durchgeführt...", "", frmMain.LogIcons.Info)
                                                    ' Each matching item books its own quantity, so
                                                    ' several items can each add a batch to the same
                                                    ' position.
                                                    Chargenabbuchung(row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, LNr_String, AuftragsNr, Kennung, neue_lNr, ursprunglager)

                                                    ' Booked batches are also reported back through
                                                    ' chargen in this path.
                                                    chargen.Add(item.ChargeneintragGet)

                                                    If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                        ' With both location flags set, the batch is also
                                                        ' removed from its storage location.
                                                        Lagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, 1)
                                                    End If

                                                    ' The further location booking uses the parts of
                                                    ' Lagerort, or warehouse 1 and empty location and
                                                    ' date values when there is no batch entry or no
                                                    ' "|".
                                                    If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                        If main.selectedProfile.DatensammlerimportTyp = 3 Then

                                                            If String.IsNullOrEmpty(item.ChargeneintragGet) = False AndAlso item.Lagerort.Contains("|") Then
                                                                eBayLagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, Split(item.Lagerort, "|")(0).Trim, Split(item.Lagerort, "|")(1).Trim, item.Datum)
                                                            Else
                                                                eBayLagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, 1, "", "")
                                                            End If

                                                        Else
                                                            RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                                        End If
                                                    End If
                                                Else
                                                    'item enthält keine charge
                                                    RaiseEvent Message("Buchung Charge '" & item.charge & "' für Artikelnummer '" & row.Item("ArtikelNr") & "' kann nicht durchgeführt werden", "", frmMain.LogIcons.Error)
                                                End If
                                            Else
                                                ' Non-batch articles only receive the
                                                ' flag-controlled location bookings.
                                                If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                    Lagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.charge, item.qty, 1)
                                                End If

                                                If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                    If main.selectedProfile.DatensammlerimportTyp = 3 Then

                                                        If item.Lagerort.Contains("|") Then
                                                            eBayLagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), "", item.qty, Split(item.Lagerort, "|")(0).Trim, Split(item.Lagerort, "|")(1).Trim, item.Datum)
                                                        Else
                                                            eBayLagerortabbuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), "", item.qty, 1, "", "")
                                                        End If

                                                    Else
                                                        RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                                    End If
                                                End If

                                            End If

                                        End If

                                    Next

                                End If
                            End If
                        Else
                            Exit Select
                        End If
                    End If

                    ' Same reservation settlement as in the per-item path, here with qty. An
                    ' already stock-booked source document skips it through the Exit Select above.
                    If ConfigItemReservation Then
                        Dim dr_art As DataRow = Nothing
                        dr_art = main.lc.GetRow("SELECT * FROM FK_Artikelreservierung WHERE lArtikelID = '" & row.Item("lArtikelID") & "' AND szVorgang = 'Auftrag < AB " & row.Item("AuftragsNr").ToString.Replace("'", "''") & " >'")
                        If dr_art IsNot Nothing AndAlso dr_art.Item("dftResMenge") - dr_art.Item("dftGeliefertMenge") <= qty Then
                            main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung SET fAbgeschlossen = 1, dftGeliefertMenge = dftResMenge WHERE lArtikelID = '" & row.Item("lArtikelID") & "' AND szVorgang = 'Auftrag < AB " & row.Item("AuftragsNr").ToString.Replace("'", "''") & " >'")
                        Else
                            ' qty is culture-formatted with the comma replaced by a dot before it
                            ' goes into the SQL text.
                            main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung Set dftGeliefertMenge = dftGeliefertMenge + '" & qty.ToString.Replace(",", ".") & "' WHERE lArtikelID = '" & row.Item("lArtikelID") & "' AND szVorgang = 'Auftrag < AB " & row.Item("AuftragsNr").ToString.Replace("'", "''") & " >'")
                        End If
                    End If

                Case Type.WE
                    If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "'") = 1 Then

                        ' Ordered stock is reduced and physical stock increased by qty before the
                        ' level is read back for both journal lines.
                        DecreaseBestellbestand(row.Item("ArtikelNr"), qty, "ArtikelNr", ursprunglager)

                        IncreaseLagerbestand(row.Item("ArtikelNr"), qty, "ArtikelNr", ursprunglager)
                        Dim neuer_bestand As Double = GetLagerbestand(row.Item("ArtikelNr"), "ArtikelNr", ursprunglager)
                        lc = New LexCommandBuilder
                        lc.AddParameter("lNr", neue_lNr, SADbType.Integer)
                        ' Incoming movement, so the journal amount is positive.
                        lc.AddParameter("dftMenge", qty, SADbType.Double)
                        lc.AddParameter("dftBestand", neuer_bestand, SADbType.Double)
                        lc.AddParameter("fSerienChargenNr", charge_check, SADbType.VarChar)
                        lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                        lc.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                        lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                        If main.selectedProfile.mitCharge_im_Lagerort Then
                            lc.AddParameter("szBeschreibung", "Wareneingang", SADbType.VarChar)
                        Else
                            lc.AddParameter("szBeschreibung", "Wareneingang", SADbType.VarChar)
                        End If

                        lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                        lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                        lc.AddParameter("lType", 4, SADbType.VarChar)
                        ' lPos is read after the insert, so it normally points at the position
                        ' created above.
                        lc.AddParameter("lPos", main.lc.GetMax("FK_AuftragPos", "LNr"), SADbType.Integer)

                        If main.lexV >= 2018 Then
                            lc.AddParameter("lLagerId", ursprunglager, SADbType.VarChar)
                        End If

                        cmd = lc.InsertCommand("FK_Lagerjournal")


                        Try
                            main.lc.ExecuteNonQuery(cmd)
                        Catch ex As Exception
                            RaiseEvent Message("Lagerbuchung Wareneingang Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                            DuplicateItems = False
                            ' A failure here leaves the stock levels changed without the second
                            ' journal line, and the result is False.
                            Exit Function
                        End Try


                        lc = New LexCommandBuilder
                        ' The second journal line needs a fresh lNr because the first one used
                        ' neue_lNr.
                        lc.AddParameter("lNr", main.lc.GetMax("FK_Lagerjournal", "lNr") + 1, SADbType.Integer)
                        lc.AddParameter("dftMenge", qty, SADbType.Double)
                        lc.AddParameter("dftBestand", neuer_bestand, SADbType.Double)
                        lc.AddParameter("fSerienChargenNr", charge_check, SADbType.VarChar)
                        lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                        lc.AddParameter("szArtikelNr", row.Item("ArtikelNr"), SADbType.VarChar)
                        lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                        lc.AddParameter("szBeschreibung", "Bestelleingang", SADbType.VarChar)
                        lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                        lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                        lc.AddParameter("lType", 14, SADbType.VarChar)
                        lc.AddParameter("lPos", 0, SADbType.VarChar)

                        If main.lexV >= 2018 Then
                            lc.AddParameter("lLagerId", ursprunglager, SADbType.VarChar)
                        End If

                        cmd = lc.InsertCommand("FK_Lagerjournal")

                        Try
                            ' Both journal lines exist once this insert succeeds.
                            main.lc.ExecuteNonQuery(cmd)

                            RaiseEvent Message("Lagerbuchung für Artikelnummer " & row.Item("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                        Catch ex As Exception
                            RaiseEvent Message("Lagerbuchung Bestelleingang Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                            DuplicateItems = False
                            Exit Function
                        End Try

                        ' Unmerged positions of batch articles add each item's batch whose key and
                        ' quantity match exactly and that is not yet linked to the new position.
                        If main.selectedProfile.Pos_nicht_zusammenfassen AndAlso main.lc.CheckExistance("SELECT fChargenNr FROM FK_SerienNr WHERE fChargenNr = 1 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row.Item("ArtikelNr").ToString.Replace("'", "''") & "')") Then
                            For Each item As IPluginLP.item In items
                                If charge_check = 1 AndAlso (String.IsNullOrEmpty(item.ChargeneintragGet) = False And row.Item("ArtikelNr").ToString.ToLower = item.itemKey.ToLower And item.qty = qty) Then
                                    If main.lc.CheckExistance("SELECT * FROM FK_SerNrAuftPos WHERE lAuftragsPosID = " & LNr_String & " AND lSerienNrID = " & GetCharge(row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, ursprunglager)) = False Then
                                        ' Chargenzubuchung gets True as last argument, as in the
                                        ' per-item path, and the batch is recorded in chargen.
                                        Chargenzubuchung(row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, LNr_String, AuftragsNr, Kennung, neue_lNr, ursprunglager, True)
                                        chargen.Add(item.ChargeneintragGet)
                                    End If
                                End If
                            Next

                        ElseIf main.lc.CheckExistance("SELECT * FROM FK_SerNrAuftPos WHERE lAuftragsPosID = " & LNr_String) = False Then
                            ' With no batch linked to the new position yet, every item matching
                            ' the article is added in turn.
                            For Each item As IPluginLP.item In items
                                If row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey.ToLower).ToLower Then
                                    If charge_check = 1 Then 'charge_check 1 = chargenartikel
                                        If String.IsNullOrEmpty(item.ChargeneintragGet) = False And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey.ToLower).ToLower Then 'item enthält charge
                                            RaiseEvent Message("Buchung Charge '" & item.ChargeneintragGet & "' für Artikelnummer '" & row.Item("ArtikelNr") & "' wird durchgeführt...", "", frmMain.LogIcons.Info)
                                            ' Each item adds its own quantity for its batch, and
                                            ' the batch number goes into chargen.
                                            Chargenzubuchung(row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, LNr_String, AuftragsNr, Kennung, neue_lNr, ursprunglager, True)
                                            chargen.Add(item.ChargeneintragGet)

                                            If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                ' With both location flags set, the batch is also
                                                ' added to its storage location.
                                                Lagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, 1)
                                            End If

                                            If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                                If main.selectedProfile.DatensammlerimportTyp = 3 Then

                                                    If String.IsNullOrEmpty(item.ChargeneintragGet) = False AndAlso item.Lagerort.Contains("|") Then
                                                        eBayLagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, Split(item.Lagerort, "|")(0).Trim, Split(item.Lagerort, "|")(1).Trim, item.Datum)
                                                    Else
                                                        eBayLagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, 1, "", "")
                                                    End If

                                                Else
                                                    RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                                End If
                                            End If

                                        Else
                                            'item enthält keine charge
                                            RaiseEvent Message("Buchung Charge '" & item.ChargeneintragGet & "' für Artikelnummer '" & row.Item("ArtikelNr") & "' kann nicht durchgeführt werden", "", frmMain.LogIcons.Error)
                                        End If
                                    Else
                                        ' Non-batch articles still run the location bookings,
                                        ' passing whatever ChargeneintragGet returns.
                                        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                            Lagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), item.ChargeneintragGet, item.qty, 1)
                                        End If

                                        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay And row.Item("ArtikelNr").ToString.ToLower = GetArtikelNr(item.itemKey).ToLower Then
                                            If main.selectedProfile.DatensammlerimportTyp = 3 Then

                                                If item.Lagerort.Contains("|") Then
                                                    eBayLagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), "", item.qty, Split(item.Lagerort, "|")(0).Trim, Split(item.Lagerort, "|")(1).Trim, item.Datum)
                                                Else
                                                    eBayLagerortzubuchung(row.Item("ArtikelNr"), row.Item("lArtikelID"), "", item.qty, 1, "", "")
                                                End If

                                            Else
                                                RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                            End If
                                        End If

                                    End If

                                End If

                            Next

                        End If

                        ' For DatensammlerimportTyp 8, when ItemDatei has a Lagerort, the storage
                        ' location is set via Lagerortsetzen after all bookings. This only happens
                        ' in the Type.WE path for articles with bStatus_lager = 1.
                        If main.selectedProfile.DatensammlerimportTyp = 8 And String.IsNullOrEmpty(ItemDatei.Lagerort) = False Then
                            Lagerortsetzen(row.Item("ArtikelNr"), row.Item("lArtikelID"), ItemDatei.Lagerort, ursprunglager)
                        End If

                    End If
            End Select
        End If

        ' Reaching this line means the position was inserted and no journal insert failed, so the
        ' result is True.
        Return DuplicateItems

    End Function

End Class
