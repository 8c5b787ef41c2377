' Loads the open positions of one document into the packing grid dgv. It builds a query from the
' profile's Auftragstyp and check mode and sets AuftragsKennung. It then rewrites the query's "##"
' placeholder and lLagerId column according to special codes and runs it through lc. The resulting
' table may be reshaped three ways: duplicate articles are merged with EAN lookup, rows are split
' by stock-journal charges, and serial-tracked articles become one row per unit. Last, the table
' is bound to dgv and column visibility is set, with SqlString quoting every value put into the
' SQL.
Option Explicit On
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports Renci.SshNet
Imports RestSharp
Imports s2industries.ZUGFeRD
Imports System.Xml.Serialization
Imports System.Net.Mail

Partial Public Class frmPack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' key is the document number, except for Wareneingang and Ruecklieferung, where it is matched
    ''' against BestellNr. It is stored unchanged in AuftragsNr.
    ''' </summary>
    Private Sub showAuftrag(key As String)
        Dim sSQL As String = ""
        AuftragsNr = key
        ' Doubling single quotes keeps the key inside the SQL literal, so O'Neil becomes O''Neil.
        Dim sqlKey As String = Replace(key, "'", "''")

        Dim dtOffen As DataTable
        Select Case selectedProfile.Auftragstyp
            Case Is = Typ.Lieferung, Typ.Rechnung, Typ.Gutschrift, Typ.Retoure
                If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen Then
                    AuftragsKennung = Lexware.Type.RG
                    ' Menge soll is the undelivered remainder and Preis is that remainder times
                    ' Summen_preis. For example, Artikel_Menge 10 and Saldo_Menge_geliefert 4 give
                    ' 6, and at Summen_preis 2.5 the price is 15. The "##" after ArtikelNr is a
                    ' placeholder replaced further down.
                    sSQL = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist`, lLagerId, ROUND((Artikel_Menge - Saldo_Menge_geliefert) * Summen_preis, 4) AS Preis, '' AS Lagerort FROM FK_AuftragPos WHERE AuftragsKennung = 3 AND PosTyp = 0 AND AuftragsNr = '" & sqlKey & "' ORDER BY LfdNr"
                ElseIf selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen Then
                    AuftragsKennung = Lexware.Type.LS
                    sSQL = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist`, lLagerId, ROUND((Artikel_Menge - Saldo_Menge_geliefert) * Summen_preis, 4) AS Preis, '' AS Lagerort FROM FK_AuftragPos WHERE AuftragsKennung = 2 AND PosTyp = 0 AND AuftragsNr = '" & sqlKey & "' ORDER BY LfdNr"
                    If selectedProfile.Specialcode.Contains("1011") Then
                        ' Specialcode 1011 keeps only articles whose number starts with K and
                        ' positions whose text does not contain "retour:".
                        sSQL = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist`, lLagerId, ROUND((Artikel_Menge - Saldo_Menge_geliefert) * Summen_preis, 4) AS Preis, '' AS Lagerort FROM FK_AuftragPos WHERE ISNULL(PosText,'') NOT LIKE '%retour:%' AND ArtikelNr LIKE 'K%' AND AuftragsKennung = 2 AND PosTyp = 0 AND AuftragsNr = '" & sqlKey & "' ORDER BY LfdNr"
                    End If
                ElseIf selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Then
                    AuftragsKennung = Lexware.Type.LS
                    sSQL = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist`, lLagerId, ROUND((Artikel_Menge - Saldo_Menge_geliefert) * Summen_preis, 4) AS Preis, '' AS Lagerort FROM FK_AuftragPos WHERE AuftragsKennung = 2 AND PosTyp = 0 AND AuftragsNr = '" & sqlKey & "' ORDER BY LfdNr"
                ElseIf selectedProfile.ErweiterteAuftragssuche Then
                    AuftragsKennung = Lexware.Type.IA
                    ' Only this branch and the next drop fully delivered positions, so the other
                    ' queries can return rows with Menge soll of zero or below.
                    sSQL = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist`, lLagerId, ROUND((Artikel_Menge - Saldo_Menge_geliefert) * Summen_preis, 4) AS Preis, '' AS Lagerort FROM FK_AuftragPos WHERE Artikel_Menge > Saldo_Menge_geliefert AND AuftragsKennung = 8 AND PosTyp = 0 AND AuftragsNr = '" & sqlKey & "' ORDER BY LfdNr"
                Else
                    AuftragsKennung = Lexware.Type.AB
                    sSQL = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist`, lLagerId, ROUND((Artikel_Menge - Saldo_Menge_geliefert) * Summen_preis, 4) AS Preis, '' AS Lagerort FROM FK_AuftragPos WHERE Artikel_Menge > Saldo_Menge_geliefert AND AuftragsKennung = 1 AND PosTyp = 0 AND AuftragsNr = '" & sqlKey & "' ORDER BY LfdNr"
                End If
            Case Is = Typ.Bestellung, Typ.Umbuchung
                AuftragsKennung = Lexware.Type.B
                sSQL = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung, Artikel_Einheit AS Einheit, ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist`, lLagerId, ROUND((Artikel_Menge - Saldo_Menge_geliefert) * Summen_preis, 4) AS Preis, '' AS Lagerort FROM FK_AuftragPos WHERE AuftragsKennung = 5 AND PosTyp = 0 AND AuftragsNr = '" & sqlKey & "' ORDER BY LfdNr"
            Case Is = Typ.Wareneingang, Typ.Ruecklieferung
                AuftragsKennung = Lexware.Type.WE
                ' The position's AuftragsNr comes from a subquery on the undelivered
                ' (bStatus_geliefert = 0) document with this BestellNr, so the subquery has to
                ' yield a single value.
                sSQL = "SELECT ArtikelNr AS Artikel##, Artikel_Bezeichnung AS Bezeichnung,  Artikel_Einheit AS Einheit, ROUND(Artikel_Menge - Saldo_Menge_geliefert, 4) AS `Menge soll`, 0.0 AS `Menge ist`, lLagerId, ROUND((Artikel_Menge - Saldo_Menge_geliefert) * Summen_preis, 4) AS Preis, '' AS Lagerort FROM FK_AuftragPos WHERE AuftragsKennung = 16 AND PosTyp = 0 AND AuftragsNr = (SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 16 AND bStatus_geliefert = 0 AND BestellNr = '" & sqlKey & "') ORDER BY LfdNr"
        End Select

        ' Exactly one replacement of "##" applies. Code 1000 wins over 1002, which wins over
        ' mitCharge, and without any of them the placeholder simply disappears.
        If rw.Read("Specialcode", "", "").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then
            sSQL = Replace(sSQL, "##", ", '' AS EAN")
        ElseIf selectedProfile.Specialcode.Contains("1002") Then
            sSQL = Replace(sSQL, "##", ", '' AS Charge")
            ' Sorting by ArtikelNr keeps the charge rows created later for the same article next
            ' to each other.
            sSQL = Replace(sSQL, "ORDER BY LfdNr", "ORDER BY ArtikelNr")
        ElseIf selectedProfile.mitCharge Then
            sSQL = Replace(sSQL, "##", ", '' AS Charge")
        Else
            sSQL = Replace(sSQL, "##", "")
        End If
        ' Choosing any entry after the first in cmbPackLager replaces the per-position store with
        ' that entry's lID for all rows; for lID 3 the column becomes "3 AS lLagerId".
        If cmbPackLager.SelectedIndex > 0 Then sSQL = Replace(sSQL, "lLagerId", cmbPackLager.SelectedItem("lID") & " AS lLagerId")
        dtOffen = lc.GetTable(sSQL)

        If rw.Read("Specialcode", "", "").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then
            ' Rows with the same Artikel are merged by adding their Sollspalte values. The first
            ' occurrence keeps its other values, including EAN and Preis.
            Dim dtNew As DataTable = dtOffen.Clone
            Dim imported As Boolean = False
            For Each r As DataRow In dtOffen.Rows
                imported = False
                r("EAN") = lc.GetValue("SELECT szHauptbarcode FROM FK_Artikel WHERE ArtikelNr = '" & SqlString(r("Artikel")) & "'")
                For Each rNew As DataRow In dtNew.Rows
                    If rNew("Artikel") = r("Artikel") Then
                        rNew(Sollspalte) += r(Sollspalte)
                        imported = True
                        Exit For
                    End If
                Next
                If imported = False Then dtNew.ImportRow(r)
            Next
            dtOffen = dtNew
        End If

        If selectedProfile.Specialcode.Contains("1002") Then
            Dim dtNew As DataTable = dtOffen.Clone
            For Each r As DataRow In dtOffen.Rows
                ' Counts the serial/charge journal entries booked for this article on the delivery
                ' note (kennung 2). With 0 the row is kept as is, with 1 it gets that charge, and
                ' with more than 1 it is split.
                Dim exist As Object = lc.GetValue("SELECT COUNT(*) FROM FK_LagerJournal l, FK_LagerjournalSerienNr sn WHERE l.szArtikelNr = '" & SqlString(r("Artikel")) & "' AND l.szAuftragNr = '" & sqlKey & "' AND l.lAuftragsKennung = 2 AND sn.lLagerjournalID = l.lNr")
                If exist = 0 Then
                    dtNew.ImportRow(r)
                ElseIf exist = 1 Then
                    ' Only the first five characters of the serial number are shown as the charge.
                    r("Charge") = lc.GetValue("SELECT SUBSTRING(sn.szSerienNr,1,5) AS szSerienNr FROM FK_LagerJournal l, FK_LagerjournalSerienNr lsn, FK_SerienNr sn WHERE l.szArtikelNr = '" & SqlString(r("Artikel")) & "' AND l.szAuftragNr = '" & sqlKey & "' AND l.lAuftragsKennung = 2 AND lsn.lLagerjournalID = l.lNr AND sn.lID = lsn.lSerienNrID")
                    dtNew.ImportRow(r)
                ElseIf exist > 1 Then
                    For Each s As DataRow In lc.GetTable("SELECT SUBSTRING(sn.szSerienNr,1,5) AS szSerienNr, lsn.dftMenge FROM FK_LagerJournal l, FK_LagerjournalSerienNr lsn, FK_SerienNr sn WHERE l.szArtikelNr = '" & SqlString(r("Artikel")) & "' AND l.szAuftragNr = '" & sqlKey & "' AND l.lAuftragsKennung = 2 AND lsn.lLagerjournalID = l.lNr AND sn.lID = lsn.lSerienNrID").Rows
                        r("Charge") = s("szSerienNr")
                        r(Sollspalte) = s("dftMenge")
                        ' ImportRow copies the row's current values, so reusing r with a new
                        ' charge and quantity produces a separate row for each journal entry.
                        dtNew.ImportRow(r)
                    Next
                End If
            Next
            dtOffen = dtNew
        End If

        Dim dt As DataTable = dtOffen.Clone
        Dim posKey As String = sqlKey
        ' Goods-receipt positions are stored under the receipt's own AuftragsNr, not the
        ' BestellNr, so the per-position lookups below need that number.
        If AuftragsKennung = 16 Then posKey = SqlString(lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 16 AND bStatus_geliefert = 0 AND BestellNr = '" & sqlKey & "'"))
        For Each r As DataRow In dtOffen.Rows
            ' fSerienChargenNr decides the row's fate: 0 keeps it, and 1 checks FK_SerienNr. Any
            ' other value leaves the row out of the result, because no branch imports it.
            Dim ch As Object = lc.GetValue("SELECT fSerienChargenNr FROM FK_Auftragpos WHERE AuftragsNr = '" & posKey & "' AND ArtikelNr = '" & SqlString(r("Artikel")) & "' AND AuftragsKennung = '" & AuftragsKennung & "'")
            If ch = 0 Then
                dt.ImportRow(r)
            ElseIf ch = 1 Then
                ' When no FK_SerienNr record exists for the article, GetRow yields Nothing and the
                ' row is kept unchanged.
                Dim dtChargeSerial As DataRow = lc.GetRow("SELECT fChargenNr, dftMengeFrei FROM FK_SerienNr WHERE lArtikelID = (SELECT MAX(lArtikelID) FROM FK_AuftragPos WHERE AuftragsNr = '" & posKey & "' AND ArtikelNr = '" & SqlString(r("Artikel")) & "' AND AuftragsKennung = '" & AuftragsKennung & "')")
                If dtChargeSerial IsNot Nothing Then
                    Select Case dtChargeSerial("fChargenNr")
                        Case Is = 0
                            ' With fChargenNr 0 the row is split into single units, so Menge soll
                            ' 3 gives three rows of quantity 1. A quantity of zero or less adds no
                            ' rows, and a fractional one is converted to Integer for the loop
                            ' bound.
                            For i As Integer = 1 To r("Menge soll")
                                dt.ImportRow(r)
                                dt.Rows(dt.Rows.Count - 1)("Menge soll") = 1
                            Next
                        Case Is = 1
                            ' With fChargenNr 1 the row stays whole; other fChargenNr values
                            ' import nothing.
                            dt.ImportRow(r)
                    End Select
                Else
                    dt.ImportRow(r)
                End If
            End If
        Next
        dtOffen = dt

        dgv.DataSource = dtOffen
        If selectedProfile.Specialcode.Contains("1008") Then
            Try
                ' The Charge column exists only when "##" was replaced with Charge, so the rename
                ' fails otherwise and the exception is ignored.
                dgv.Columns("Charge").HeaderText = "Charge/Ser.-Nr/Lagerplatz"
            Catch ex As Exception

            End Try
        End If

        ' Lagerort and lLagerId stay in the bound table for later use but are hidden from the
        ' user.
        dgv.Columns("Lagerort").Visible = False
        dgv.Columns("lLagerId").Visible = False
        If (selectedProfile.Specialcode.Contains("1036")) Then
            dgv.Columns("Preis").Visible = True
        Else
            dgv.Columns("Preis").Visible = False
        End If

        If (selectedProfile.Specialcode.Contains("1002")) Then
            ' Under code 1002 the first row's Artikel cell is highlighted, and sorting is disabled
            ' so the grid keeps the ArtikelNr order from the query.
            If dgv.Rows.Count > 0 Then dgv.Rows(0).Cells("Artikel").Style.BackColor = Color.Yellow
            For Each c As DataGridViewColumn In dgv.Columns
                c.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End If
    End Sub

    ''' <summary>
    ''' Doubles single quotes for use inside SQL literals. Convert.ToString turns Nothing into an
    ''' empty string and DBNull into an empty string as well.
    ''' </summary>
    Private Shared Function SqlString(value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
End Class
