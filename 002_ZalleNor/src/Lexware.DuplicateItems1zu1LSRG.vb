' Copies one order position row into FK_AuftragPos as a new position of another document, then
' books the stock movements that the new document type needs. The insert builds a parameter for
' each source column and overrides the key, the quantity, the target document, the numbering, the
' audit fields and the amount columns. A delivery note or invoice then books a stock outflow and a
' journal entry, takes batch quantities and updates the order reservation. A goods receipt lowers
' the ordered stock, raises the stock and writes two journal entries. The result is True when the
' position insert ran and no later journal insert failed.
Imports System.Net.Http
Imports System.Runtime.Remoting.Lifetime
Imports System.Security.Policy
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports LexCom
Imports LexCom.LXMLBase
Imports LexCom.XMLData
Imports Newtonsoft.Json
Imports PdfSharp
Imports PdfSharp.Pdf
Imports Renci.SshNet.Compression
Imports Sap.Data.SQLAnywhere
Imports s2industries.ZUGFeRD
Imports ZalleNor.Base
Imports ZalleNor.RestApiV2
Imports System.Security.AccessControl
Imports ZalleNor.PrintCloud.Model


Partial Public Class Lexware

#Region "Duplicate wie Abschläge, Storno etc. nur die Items angeben"

    Private Function DuplicateItems1zu1LSRG(row As DataRow,
                                           AuftragsNr As String,
                                           Kennung As Lexware.Type,
                                           qty As Double,
                                           descr As String,
                                           Gesamtartikelmenge As Double) As Boolean
        Dim lc As New LexCommandBuilder
        Dim insertCommand As SACommand
        ' The new position key is the current maximum LNr plus one, so a maximum of 120 gives 121.
        ' Batch deductions further down reuse it to point at this position.
        Dim lNr As String = main.lc.GetMax("FK_AuftragPos", "LNr") + 1
        Dim abschlag As Boolean = qty <= 0.0 And row("PosTyp") <> 2
        ' Becomes True only after the position insert succeeds, and it is the value returned at
        ' the end.
        Dim transferred As Boolean = False


        If row IsNot Nothing Then
            ' Each source column turns into one insert parameter unless its case below skips it,
            ' so columns that get no parameter are left to the database.
            For a = 0 To row.ItemArray.Count - 1
                Dim col As String = row.Table.Columns.Item(a).ColumnName
                Select Case col
                    Case "LNr"
                        ' The source key is replaced by the freshly computed lNr, so the copy
                        ' never collides with the source row.
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, lNr, SADbType.VarChar)
                        Continue For
                    Case "Artikel_Menge"
                        ' The copy carries the requested quantity instead of the source quantity.
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, qty, SADbType.Double)
                        Continue For
                    Case "AuftragsNr"
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, AuftragsNr, SADbType.VarChar)
                        Continue For
                    Case "AuftragsKennung"
                        ' The document type is stored as its integer value and puts the copy into
                        ' the target document.
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, Kennung, SADbType.Integer)
                        Continue For
                    Case "PosText"
                        ' An empty descr keeps the source text as it is; otherwise descr is
                        ' appended on a new line below it.
                        If String.IsNullOrEmpty(descr) Then
                            lc.AddParameter(row.Table.Columns.Item(a).ColumnName, row(a), SADbType.VarChar)
                        Else
                            lc.AddParameter(row.Table.Columns.Item(a).ColumnName, row(a) & vbNewLine & descr, SADbType.VarChar)
                        End If
                        Continue For
                    Case "szPosNr"
                        ' Only position types 0, 1 and 9 get a szPosNr; for other types the column
                        ' is left out of the insert.
                        If Not (row("PosTyp") = 0 Or row("PosTyp") = 1 Or row("PosTyp") = 9) Then Continue For
                        ' Counts the type 0/1/9 positions already in the target document and adds
                        ' one, so three existing positions give "4".
                        lc.AddParameter("szPosNr", (main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE PosTyp IN (0,1,9) AND AuftragsNr = '" & If(AuftragsNr, "").Replace("'", "''") & "' AND AuftragsKennung = '" & Kennung & "'") + 1), SADbType.VarChar)
                        Continue For
                    Case "LfdNr"
                        ' The running number counts every position of the target document, so the
                        ' copy is appended after them; five existing rows give 6.
                        lc.AddParameter("LfdNr", main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE AuftragsNr = '" & If(AuftragsNr, "").Replace("'", "''") & "' AND AuftragsKennung = '" & Kennung & "'") + 1, SADbType.Integer)
                        Continue For
                    Case "lVerweis_LNrAB"
                        Try
                            ' Points back to the source position's LNr; if the value cannot be
                            ' added, the exception is swallowed and the column is simply omitted.
                            lc.AddParameter("lVerweis_LNrAB", row("LNr"), SADbType.Integer)
                        Catch ex As Exception

                        End Try
                        Continue For
                    Case "PosNr"
                        If row("PosTyp") = 0 Or row("PosTyp") = 1 Or row("PosTyp") = 9 Then
                            ' Uses the same count as szPosNr but adds two, so with three existing
                            ' type 0/1/9 positions PosNr becomes 5 while szPosNr becomes "4".
                            lc.AddParameter("PosNr", (main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE PosTyp IN (0,1,9) AND AuftragsNr = '" & If(AuftragsNr, "").Replace("'", "''") & "' AND AuftragsKennung = '" & Kennung & "'") + 2), SADbType.Integer)
                        Else
                            lc.AddParameter("PosNr", 0, SADbType.Integer)
                        End If

                        Continue For
                    Case "Saldo_Menge_geliefert"
                        ' The copy starts with nothing delivered, whatever the source row had.
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, 0, SADbType.Double)
                        Continue For
                    Case "System_created"
                        ' Created and updated stamps both take the current time, and both user
                        ' fields take the selected profile's user.
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, Now, SADbType.TimeStamp)
                        Continue For
                    Case "System_updated"
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, Now, SADbType.TimeStamp)
                        Continue For
                    Case "System_created_user"
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, main.selectedProfile.user, SADbType.VarChar)
                        Continue For
                    Case "System_updated_user"
                        lc.AddParameter(row.Table.Columns.Item(a).ColumnName, main.selectedProfile.user, SADbType.VarChar)
                        Continue For
                    Case "Summen_brutto", "Summen_brutto_nach_Aufrab", "Summen_netto", "Summen_netto_nach_Aufrab", "Summen_ust_gesamt", "Summen_ust_nach_Aufrab", "dftSumme_GewinnNetto_NAR", "Artikel_Preisfaktor"
                        ' With special code "1000", qty is capped at the source quantity when both
                        ' qty and Gesamtartikelmenge exceed it. Because qty is reassigned, the cap
                        ' also affects later columns and the stock bookings below.
                        If main.selectedProfile.Specialcode.Contains("1000") And qty > row("Artikel_Menge") And Gesamtartikelmenge > row("Artikel_Menge") Then
                            qty = row("Artikel_Menge")
                        End If
                        ' Scales the amount to the copied quantity through the per-unit value, for
                        ' example Summen_netto 50, source quantity 5 and qty 2 give 50 / 5 * 2 =
                        ' 20. The nonzero check on Artikel_Menge keeps this from dividing by zero.
                        If row("Artikel_Menge") <> 0 And ((row("PosTyp") = 0 And row("Artikel_Menge") > 0 And qty > 0 And row(a) <> 0) Or (row("PosTyp") = 0 And Gesamtartikelmenge < 0 And qty <> 0) Or row("PosTyp") = 1) Then
                            lc.AddParameter(row.Table.Columns.Item(a).ColumnName, Math.Round(qty * (row(a) / row("Artikel_Menge")), 2), SADbType.Double)
                        Else
                            ' Outside the scaling cases the per-unit value is stored instead, so
                            ' 50 / 5 gives 10; a zero source quantity or a zero value without
                            ' negative Gesamtartikelmenge yields 0.
                            If (row("Artikel_Menge") > 0 And row(a) <> 0) Or (Gesamtartikelmenge < 0 And row("Artikel_Menge") <> 0) Then
                                lc.AddParameter(row.Table.Columns.Item(a).ColumnName, Math.Round((row(a) / row("Artikel_Menge")), 2), SADbType.Double)
                            Else
                                lc.AddParameter(row.Table.Columns.Item(a).ColumnName, 0, SADbType.Double)
                            End If
                        End If
                        Continue For
                    Case "Verweis_StammPosNr"
                        If main.lc.CheckExistance("SELECT LfdNr FROM FK_AuftragPos WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "' AND AuftragsKennung = '1' AND LNr = '" & row("LNr").ToString.Replace("'", "''") & "'") Then
                            ' The source position's LfdNr is stored as the stem position
                            ' reference.
                            lc.AddParameter("Verweis_StammPosNr", row("LfdNr"), SADbType.Integer)
                        Else
                            lc.AddParameter("Verweis_StammPosNr", row("LfdNr"), SADbType.Integer)
                        End If
                        Continue For
                    Case Else
                        ' Remaining columns whose names start with lowercase "l" are copied only
                        ' when they are non-null and greater than zero; otherwise they are
                        ' omitted.
                        If row.Table.Columns.Item(a).ColumnName.StartsWith("l") Then
                            If Not IsDBNull(row(a)) Then
                                If row(a) > 0 Then
                                    lc.AddParameter(row.Table.Columns.Item(a).ColumnName, row(a), SADbType.VarChar)
                                End If
                            End If
                        Else
                            ' Any other column is typed from its .NET type: DateTime as a
                            ' timestamp, every numeric type as Double, and everything else as
                            ' VarChar.
                            Select Case row.Table.Columns.Item(a).DataType.ToString.Replace("System.", "")
                                Case "DateTime"
                                    lc.AddParameter(row.Table.Columns.Item(a).ColumnName, row(a), SADbType.TimeStamp)
                                Case "UInt16", "Int16", "UInt32", "Int32", "UInt64", "Int64", "Single", "Double", "Decimal", "Byte"
                                    lc.AddParameter(row.Table.Columns.Item(a).ColumnName, row(a), SADbType.Double)
                                Case Else
                                    lc.AddParameter(row.Table.Columns.Item(a).ColumnName, row(a), SADbType.VarChar)
                            End Select
                        End If
                        Continue For
                End Select

            Next
            ' A failing insert is logged and returns False before any stock is touched.
            insertCommand = lc.InsertCommand("FK_AuftragPos")
            Try
                main.lc.ExecuteNonQuery(insertCommand)
                transferred = True
            Catch ex As Exception
                RaiseEvent Message("DuplicateItems " & ex.Message, "", frmMain.LogIcons.Error)
                Return False
            End Try

        End If

        ' A single journal number serves the outflow entry, the batch deductions and the first
        ' goods receipt entry.
        Dim LagerjNr As Object = main.lc.GetMax("FK_Lagerjournal", "lNr") + 1
        ' The article's fSerienChargenNr flag; 1 marks a batch-tracked article and enables the
        ' batch steps below.
        Dim ChargenNr As Integer = main.lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "'")
        Dim LagerBestand As Double

        If ChargenNr = 1 Then
            ' Called only for batch-tracked articles, with the article's SheetNr, before any stock
            ' booking.
            ChargenmengeKorrektur(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "'"), 1)
        End If

        ' Other document types book no stock and only return the insert result.
        Select Case Kennung
            Case Lexware.Type.LS, Lexware.Type.RG
                ' And binds tighter than Or, so stock is booked on the delivery note unless
                ' ConfigStockItemOnBill is set, in which case it is booked on the invoice instead.
                ' Only one of the two documents therefore moves stock.
                If Not ConfigStockItemOnBill And Kennung = Lexware.Type.LS Or ConfigStockItemOnBill And Kennung = Lexware.Type.RG Then
                    ' Only articles whose bStatus_lager is 1 are stock-managed.
                    If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "'") = 1 Then
                        DecreaseLagerbestand(row("ArtikelNr"), qty, "ArtikelNr", 1)
                        ' The balance is read after the decrease, so the journal records the stock
                        ' level after this movement.
                        LagerBestand = GetLagerbestand(row("ArtikelNr"), "ArtikelNr", 1)

                        lc = New LexCommandBuilder
                        lc.AddParameter("lNr", LagerjNr, SADbType.Integer)
                        ' An outflow is journalled with a negative quantity and lType 1.
                        lc.AddParameter("dftMenge", -qty, SADbType.Double)
                        lc.AddParameter("dftBestand", LagerBestand, SADbType.Double)
                        lc.AddParameter("fSerienChargenNr", ChargenNr, SADbType.VarChar)
                        lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                        lc.AddParameter("szArtikelNr", row("ArtikelNr"), SADbType.VarChar)
                        lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                        lc.AddParameter("szBeschreibung", "Abgang", SADbType.VarChar)
                        lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                        lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                        lc.AddParameter("lType", 1, SADbType.VarChar)
                        lc.AddParameter("lPos", 0, SADbType.VarChar)
                        ' lLagerId is only set when lexV is 2018 or later.
                        If main.lexV >= 2018 Then lc.AddParameter("lLagerId", 1, SADbType.VarChar)
                        insertCommand = lc.InsertCommand("FK_Lagerjournal")
                        Try
                            main.lc.ExecuteNonQuery(insertCommand)
                            RaiseEvent Message("Lagerbuchung für Artikelnummer " & row("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                        Catch ex As Exception
                            RaiseEvent Message("Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                            ' At this point the position and the stock decrease are already
                            ' written; only the method result reports the failure.
                            Return False
                        End Try

                        If ChargenNr = 1 Then
                            ' Only batches with free quantity are read, ordered by the last six
                            ' characters of their serial number.
                            Dim Table As DataTable = main.lc.GetTable("SELECT * FROM FK_SerienNr WHERE dftMengeFrei > 0 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "') ORDER BY RIGHT(szSerienNr,6)")
                            Dim restQty As Double = qty
                            For Each rows As DataRow In Table.Rows
                                ' Batches are used up in the query's order until qty is covered.
                                ' With qty 10 and free quantities 4 and 8, 4 is taken from the
                                ' first and 6 from the second. Only a local remainder is reduced
                                ' here, so the reservation update below sees the full qty.
                                If rows("dftMengeFrei") < restQty Then
                                    restQty = restQty - rows("dftMengeFrei")
                                    Chargenabbuchung(row("lArtikelID"), rows("szSerienNr"), rows("dftMengeFrei"), lNr, AuftragsNr, Kennung, LagerjNr, 1)
                                Else
                                    Chargenabbuchung(row("lArtikelID"), rows("szSerienNr"), restQty, lNr, AuftragsNr, Kennung, LagerjNr, 1)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If

                ' The reservation is looked up by the source row's order number, formatted as
                ' "Auftrag < AB n >". This step runs whether or not stock was booked above.
                If ConfigItemReservation Then
                    Dim AR_row As DataRow = main.lc.GetRow("SELECT * FROM FK_Artikelreservierung WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "') AND szVorgang = 'Auftrag < AB " & row("AuftragsNr").ToString.Replace("'", "''") & " >'")
                    ' If the open reservation is covered by qty, it is closed with delivered set to
                    ' reserved. Otherwise qty is added to the delivered amount.
                    If AR_row IsNot Nothing AndAlso AR_row("dftResMenge") - AR_row("dftGeliefertMenge") <= qty Then
                        main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung SET fAbgeschlossen = 1, dftGeliefertMenge = dftResMenge WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "') AND szVorgang = 'Auftrag < AB " & row("AuftragsNr").ToString.Replace("'", "''") & " >'", True)
                    Else
                        ' The comma in qty is turned into a dot so the number parses in SQL. When
                        ' no reservation row exists, this update matches nothing.
                        main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung Set dftGeliefertMenge = dftGeliefertMenge + '" & qty.ToString.Replace(",", ".") & "' WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "') AND szVorgang = 'Auftrag < AB " & row("AuftragsNr").ToString.Replace("'", "''") & " >'", True)
                    End If
                End If
            ' A goods receipt moves quantity from ordered stock into stock, and only for
            ' stock-managed articles.
            Case Lexware.Type.WE
                If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & row("ArtikelNr").ToString.Replace("'", "''") & "'") = 1 Then
                    DecreaseBestellbestand(row("ArtikelNr"), qty, "ArtikelNr", 1)
                    IncreaseLagerbestand(row("ArtikelNr"), qty, "ArtikelNr", 1)
                    LagerBestand = GetLagerbestand(row("ArtikelNr"), "ArtikelNr", 1)

                    lc = New LexCommandBuilder
                    lc.AddParameter("lNr", LagerjNr, SADbType.Integer)
                    ' An incoming movement is journalled with a positive quantity and lType 4.
                    lc.AddParameter("dftMenge", qty, SADbType.Double)
                    lc.AddParameter("dftBestand", LagerBestand, SADbType.Double)
                    lc.AddParameter("fSerienChargenNr", ChargenNr, SADbType.VarChar)
                    lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                    lc.AddParameter("szArtikelNr", row("ArtikelNr"), SADbType.VarChar)
                    lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                    lc.AddParameter("szBeschreibung", "Wareneingang", SADbType.VarChar)
                    lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                    lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                    lc.AddParameter("lType", 4, SADbType.VarChar)
                    ' lPos takes the current maximum LNr, which is the new position's key when
                    ' nothing else was inserted in between.
                    lc.AddParameter("lPos", main.lc.GetMax("FK_AuftragPos", "LNr"), SADbType.Integer)
                    If main.lexV >= 2018 Then lc.AddParameter("lLagerId", 1, SADbType.VarChar)
                    insertCommand = lc.InsertCommand("FK_Lagerjournal")
                    Try
                        main.lc.ExecuteNonQuery(insertCommand)
                    Catch ex As Exception
                        RaiseEvent Message("Lagerbuchung Wareneingang Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                        Return False
                    End Try

                    ' Bestelleingang
                    lc = New LexCommandBuilder
                    ' The first entry already used LagerjNr, so the order receipt entry takes a
                    ' fresh maximum plus one, with lType 14 and the same quantity and balance.
                    lc.AddParameter("lNr", main.lc.GetMax("FK_Lagerjournal", "lNr") + 1, SADbType.Integer)
                    lc.AddParameter("dftMenge", qty, SADbType.Double)
                    lc.AddParameter("dftBestand", LagerBestand, SADbType.Double)
                    lc.AddParameter("fSerienChargenNr", ChargenNr, SADbType.VarChar)
                    lc.AddParameter("lAuftragsKennung", Kennung, SADbType.Integer)
                    lc.AddParameter("szArtikelNr", row("ArtikelNr"), SADbType.VarChar)
                    lc.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                    lc.AddParameter("szBeschreibung", "Bestelleingang", SADbType.VarChar)
                    lc.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                    lc.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                    lc.AddParameter("lType", 14, SADbType.VarChar)
                    lc.AddParameter("lPos", 0, SADbType.VarChar)
                    If main.lexV >= 2018 Then lc.AddParameter("lLagerId", 1, SADbType.VarChar)
                    insertCommand = lc.InsertCommand("FK_Lagerjournal")
                    Try
                        main.lc.ExecuteNonQuery(insertCommand)
                        RaiseEvent Message("Lagerbuchung für Artikelnummer " & row("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                    Catch ex As Exception
                        RaiseEvent Message("Lagerbuchung Bestelleingang Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                        Return False
                    End Try
                End If
        End Select
        ' False here means the position insert never ran.
        Return transferred

    End Function

#End Region

End Class
