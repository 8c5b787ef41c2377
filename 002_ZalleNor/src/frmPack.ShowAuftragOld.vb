' Loads the positions of one order into the packing grid. The order number and the selected
' profile choose the order type and the SQL query. Specialcodes then add an EAN or Charge column,
' merge rows or split them by serial or batch number. Rows of serial-numbered articles are split
' into rows of quantity 1. The module-level AuftragsNr and AuftragsKennung set here are reused by
' the later lookups in the same call.
Imports ZalleNor.Structures

Partial Public Class frmPack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles single quotes so any value can sit inside a quoted SQL string literal; Nothing and
    ''' DBNull become an empty string through Convert.ToString.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal value As Object) As String
        Return Replace(Convert.ToString(value), "'", "''")
    End Function

    Private Sub showAuftrag_old(ByVal key As String)
        Dim query As String = ""
        AuftragsNr = key
        Dim sqlKey As String = Replace(key, "'", "''")
        ' posNr is the quoted order number for the per-row charge lookups below; the WE branch
        ' swaps it for a subquery.
        Dim posNr As String = "'" + sqlKey + "'"
        Select Case selectedProfile.Auftragstyp
            Case 0, 1, 2, 3
                ' Each branch fixes AuftragsKennung and the matching numeric code in the WHERE
                ' clause: RG is 3, LS is 2, AB is 1, B is 5 and WE is 16. "Menge soll" is the open
                ' quantity, for example 10 ordered minus 4 delivered gives 6.
                If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen Then
                    AuftragsKennung = Lexware.Type.RG
                    query = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, " +
                    "ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist` " +
                    "FROM FK_AuftragPos " +
                    "WHERE AuftragsKennung = 3 AND PosTyp = 0 AND AuftragsNr = '" + sqlKey + "' " +
                    "ORDER BY LfdNr"
                ElseIf selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen Then
                    AuftragsKennung = Lexware.Type.LS
                    query = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, " +
                    "ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist` " +
                    "FROM FK_AuftragPos " +
                    "WHERE AuftragsKennung = 2 AND PosTyp = 0 AND AuftragsNr = '" + sqlKey + "' " +
                    "ORDER BY LfdNr"
                    ' Specialcode 1011 keeps only articles whose number starts with K and drops
                    ' positions whose text contains "retour:".
                    If selectedProfile.Specialcode.Contains("1011") Then
                        query = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, " +
                        "ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist` " +
                        "FROM FK_AuftragPos " +
                        "WHERE ISNULL(PosText,'') NOT LIKE '%retour:%' AND ArtikelNr LIKE 'K%' AND AuftragsKennung = 2 AND PosTyp = 0 AND AuftragsNr = '" + sqlKey + "' " +
                        "ORDER BY LfdNr"
                    End If
                ElseIf selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Then
                    AuftragsKennung = Lexware.Type.LS
                    query = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, " +
                    "ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist` " +
                    "FROM FK_AuftragPos " +
                    "WHERE AuftragsKennung = 2 AND PosTyp = 0 AND AuftragsNr = '" + sqlKey + "' " +
                    "ORDER BY LfdNr"

                Else
                    AuftragsKennung = Lexware.Type.AB
                    query = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, " +
                    "ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist` " +
                    "FROM FK_AuftragPos " +
                    "WHERE AuftragsKennung = 1 AND PosTyp = 0 AND AuftragsNr = '" + sqlKey + "' " +
                    "ORDER BY LfdNr"
                End If

            Case 4, 6
                AuftragsKennung = Lexware.Type.B
                query = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, " +
                    "ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist` " +
                    "FROM FK_AuftragPos " +
                    "WHERE AuftragsKennung = 5 AND PosTyp = 0 AND AuftragsNr = '" + sqlKey + "' " +
                    "ORDER BY LfdNr"

            Case 5, 7
                AuftragsKennung = Lexware.Type.WE
                ' For goods receipt the key is a BestellNr; this subquery resolves it to the
                ' undelivered order's AuftragsNr, both here and in later lookups.
                posNr = "(SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 16 AND bStatus_geliefert = 0 AND BestellNr = '" + sqlKey + "')"
                query = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung,  Artikel_Einheit AS Einheit, " +
                    "ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist` " +
                    "FROM FK_AuftragPos " +
                    "WHERE AuftragsKennung = 16 AND PosTyp = 0 AND AuftragsNr = (SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 16 AND bStatus_geliefert = 0 AND BestellNr = '" + sqlKey + "') " +
                    "ORDER BY LfdNr"
        End Select

        ' "##" sits right after the Artikel alias, so each replacement either adds one empty text
        ' column or removes the marker.
        If rw.Read("Specialcode", "", "").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then
            query = Replace(query, "##", ", '' AS EAN")
        ElseIf selectedProfile.Specialcode.Contains("1002") Then
            query = Replace(query, "##", ", '' AS Charge")
            ' Sorting by article number replaces the position order for Specialcode 1002, and
            ' sorting is locked at the end so this order stays.
            query = Replace(query, "ORDER BY LfdNr", "ORDER BY ArtikelNr")
        ElseIf selectedProfile.mitCharge Then
            query = Replace(query, "##", ", '' AS Charge")
        Else
            query = Replace(query, "##", "")
        End If

        Dim Auftrag As DataTable = lc.GetTable(query)

        ' Rows with the same article are merged into one, summing the Sollspalte column. Two rows
        ' for article A with 2 and 3 become one row with 5. The EAN is set before the check, so
        ' the kept row carries the first occurrence's barcode.
        If rw.Read("Specialcode", "", "").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then
            Dim temp As DataTable = Auftrag.Clone
            Dim found As Boolean = False
            For Each pos As DataRow In Auftrag.Rows
                found = False
                pos("EAN") = lc.GetValue("SELECT szHauptbarcode FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteral(pos("Artikel")) & "'")
                For Each pos2 As DataRow In temp.Rows
                    If pos2("Artikel") = pos("Artikel") Then
                        pos2(Sollspalte) += pos(Sollspalte)
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    temp.ImportRow(pos)
                End If
            Next
            Auftrag = temp
        End If

        If selectedProfile.Specialcode.Contains("1002") Then
            Dim temp As DataTable = Auftrag.Clone
            For Each pos As DataRow In Auftrag.Rows
                ' Counts serial-number journal entries booked for this article on this order under
                ' code 2, whatever the profile's order type.
                Dim checkValue = lc.GetValue("SELECT COUNT(*) FROM FK_LagerJournal l, FK_LagerjournalSerienNr sn WHERE l.szArtikelNr = '" & SqlLiteral(pos("Artikel")) & "' AND l.szAuftragNr = '" & sqlKey & "' AND l.lAuftragsKennung = 2 AND sn.lLagerjournalID = l.lNr")
                ' With no entries the row is kept unchanged, and with one entry it gets the first
                ' five characters of that serial number as Charge.
                If checkValue = 0 Then
                    temp.ImportRow(pos)
                ElseIf checkValue = 1 Then
                    pos("Charge") = lc.GetValue("SELECT SUBSTRING(sn.szSerienNr,1,5) AS szSerienNr FROM FK_LagerJournal l, FK_LagerjournalSerienNr lsn, FK_SerienNr sn WHERE l.szArtikelNr = '" & SqlLiteral(pos("Artikel")) & "' AND l.szAuftragNr = '" & sqlKey & "' AND l.lAuftragsKennung = 2 AND lsn.lLagerjournalID = l.lNr AND sn.lID = lsn.lSerienNrID")
                    temp.ImportRow(pos)
                ElseIf checkValue > 1 Then
                    For Each row As DataRow In lc.GetTable("SELECT SUBSTRING(sn.szSerienNr,1,5) AS szSerienNr, lsn.dftMenge FROM FK_LagerJournal l, FK_LagerjournalSerienNr lsn, FK_SerienNr sn WHERE l.szArtikelNr = '" & SqlLiteral(pos("Artikel")) & "' AND l.szAuftragNr = '" & sqlKey & "' AND l.lAuftragsKennung = 2 AND lsn.lLagerjournalID = l.lNr AND sn.lID = lsn.lSerienNrID").Rows
                        pos("Charge") = row("szSerienNr")
                        pos(Sollspalte) = row("dftMenge")
                        temp.ImportRow(pos)
                    Next

                End If
            Next
            Auftrag = temp
        End If

        Dim AuftragNew As DataTable = Auftrag.Clone
        For Each pos As DataRow In Auftrag.Rows
            ' fSerienChargenNr decides the splitting: 0 keeps the row, 1 looks up the article's
            ' serial data, and rows with any other value are not carried into AuftragNew.
            Dim charge = lc.GetValue("SELECT fSerienChargenNr FROM FK_Auftragpos " +
                                     "WHERE AuftragsNr = " + posNr + " AND ArtikelNr = '" & SqlLiteral(pos("Artikel")) &
                                     "' AND AuftragsKennung = '" & AuftragsKennung & "'")

            If charge = 0 Then
                AuftragNew.ImportRow(pos)
            ElseIf charge = 1 Then 'S
                Dim row = lc.GetRow("SELECT fChargenNr, dftMengeFrei FROM FK_SerienNr " +
                                    "WHERE lArtikelID = (SELECT lArtikelID FROM FK_AuftragPos " +
                                    "WHERE AuftragsNr = " + posNr + " AND ArtikelNr = '" & SqlLiteral(pos("Artikel")) &
                                    "' AND AuftragsKennung = '" & AuftragsKennung & "')")
                If row IsNot Nothing Then
                    ' fChargenNr 0 means serial numbers, so the row is repeated once per unit. A
                    ' "Menge soll" of 3 becomes three rows of 1, since each unit needs its own
                    ' number. CInt rounds fractional amounts to the nearest integer. Value 1 keeps
                    ' a single row, and other values add none.
                    Select Case row("fChargenNr")
                        Case 0 'serial
                            For i = 1 To CInt(pos("Menge soll"))
                                AuftragNew.ImportRow(pos)
                                ' The copy just imported is the last row, so only that copy's
                                ' quantity is set to 1.
                                AuftragNew(AuftragNew.Rows.Count - 1)("Menge soll") = 1
                            Next
                        Case 1
                            AuftragNew.ImportRow(pos)
                    End Select
                Else
                    AuftragNew.ImportRow(pos)
                End If
            End If
        Next
        Auftrag = AuftragNew

        dgv.DataSource = Auftrag
        If selectedProfile.Specialcode.Contains("1008") Then
            Try
                ' If the grid has no Charge column, the exception is swallowed and the header
                ' stays unchanged.
                dgv.Columns("Charge").HeaderText = "Charge/Ser.-Nr/Lagerplatz"
            Catch ex As Exception
            End Try
        End If

        If selectedProfile.Specialcode.Contains("1002") Then
            ' Only highlighted when at least one row exists.
            If dgv.Rows.Count > 0 Then
                ' Marks the first article cell for Specialcode 1002.
                dgv.Rows(0).Cells("Artikel").Style.BackColor = Color.Yellow
            End If
            ' Disabling sorting keeps the grid in the query's ArtikelNr order.
            For Each col As DataGridViewColumn In dgv.Columns
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End If

    End Sub
End Class
