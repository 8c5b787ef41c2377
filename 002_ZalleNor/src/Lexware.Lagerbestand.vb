' Adjusts stock and ordered quantities of articles in a SQL Anywhere database, with the storage
' chosen by main.lexV: below 2018 the quantities are columns of FK_Artikel, and from 2018 on they
' are FK_LagerBestand rows per lLagerId, joined on SheetNr = lArtikelId. The increase and decrease
' helpers update an existing stock row or insert one through CreateLagerbestand. Lagerzubuchung
' books stock first and then writes an FK_Lagerjournal entry holding the stock read back
' afterwards. SQL is built by concatenation, with SqlWert escaping quoted values and Prüfspalte
' naming the FK_Artikel column that identifies the article.
Imports RestSharp
Imports Newtonsoft.Json
Imports Newtonsoft
Imports System.Security.Cryptography
Imports System.Web.Services
Imports Sap.Data.SQLAnywhere


Partial Public Class Lexware

#Region "alte Standardfunktionen überarbeitet"


    ''' <summary>
    ''' Replaces every DBNull in the row in place: DateTime becomes 1970-01-01 00:00, numeric types
    ''' become 0, Boolean becomes False, Guid becomes Guid.Empty, and every other type gets an empty
    ''' string. The same row object is returned.
    ''' </summary>
    Private Function FixRow(row As DataRow) As DataRow
        For k As Integer = 0 To row.ItemArray.Count - 1
            If IsDBNull(row(k)) Then
                ' The type name is compared without its "System." prefix, so System.Int64 matches
                ' "Int64" and gets 0; any type not listed falls through to the empty string.
                Select Case row.Table.Columns(k).DataType.ToString.Replace("System.", "")
                    Case "DateTime"
                        row(k) = New Date(1970, 1, 1, 0, 0, 0)
                    Case "UInt16", "Int16", "UInt32", "Int32", "UInt64", "Int64", "Single", "Double", "Decimal", "Byte"
                        row(k) = 0
                    Case "Boolean"
                        row(k) = False
                    Case "Guid"
                        row(k) = Guid.Empty
                    Case Else
                        row(k) = ""
                End Select
            End If
        Next
        Return row
    End Function

#End Region

#Region "neue Lagerfunktionen"

    ''' <summary>
    ''' Doubling each single quote keeps a value such as 10'5 inside its SQL literal as 10''5;
    ''' Nothing is returned unchanged and concatenates as an empty string.
    ''' </summary>
    Private Shared Function SqlWert(value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    Public Sub Lagerzubuchung(ArtikelNr As String, qty As Double)
        ' Only articles whose bStatus_lager is 1 are booked; for any other value nothing happens
        ' and no message is raised.
        If main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & SqlWert(ArtikelNr) & "'") = 1 Then
            Dim cmd As New LexCommandBuilder
            ' The stock is raised before the journal is built so that dftBestand at the journal
            ' step reads the new total, e.g. stock 5 and qty 3 gives a journal Bestand of 8.
            IncreaseLagerbestand(ArtikelNr, qty, "ArtikelNr")

            'Buchung ins Lagerjournal
            cmd = New LexCommandBuilder
            ' The journal number is the current maximum lNr plus one, read at this moment.
            cmd.AddParameter("lNr", main.lc.GetMax("FK_Lagerjournal", "lNr") + 1, SADbType.Integer)
            cmd.AddParameter("dftMenge", qty, SADbType.Double)
            cmd.AddParameter("fSerienChargenNr", 0, SADbType.VarChar)
            cmd.AddParameter("szArtikelNr", ArtikelNr, SADbType.VarChar)
            cmd.AddParameter("szBeschreibung", "Wiedereinbuchung", SADbType.VarChar)
            cmd.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
            cmd.AddParameter("tsAktion", Now(), SADbType.TimeStamp)
            cmd.AddParameter("lType", 1, SADbType.VarChar)
            cmd.AddParameter("lPos", 0, SADbType.VarChar)
            cmd.AddParameter("dftBestand", GetLagerbestand(ArtikelNr, "ArtikelNr"), SADbType.Double)
            ' From 2018 on the journal row names warehouse 1, the same default warehouse that
            ' IncreaseLagerbestand used above.
            If main.lexV >= 2018 Then cmd.AddParameter("lLagerId", 1, SADbType.VarChar)

            Dim INSERTCMD As SACommand = cmd.InsertCommand("FK_Lagerjournal")
            ' Only the journal insert is guarded; when it fails the error goes out through the
            ' Message event, and the stock increase already executed stays in place.
            Try
                main.lc.ExecuteNonQuery(INSERTCMD)
                RaiseEvent Message("Lagerbuchung für Artikelnummer " & ArtikelNr & " durchgeführt ", "", frmMain.LogIcons.Success)
            Catch ex As Exception
                RaiseEvent Message("Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Gibt die Bestandsmenge je Artikel-ID & Charge zurück
    ''' Ist die Charge leer, wird der Lagerbestand des Artikels zurückgegeben
    ''' </summary>
    ''' <returns>double</returns>
    Public Function GetLagerbestandCharge(ArtikelID As Integer, charge As String, Optional ByVal lLagerId As Integer = 1) As Double
        ' Before 2018 both charge and lLagerId are ignored and the article's single stock column
        ' is returned.
        If main.lexV < 2018 Then
            Return main.lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE SheetNr = '" & ArtikelID & "'")
        Else
            ' With no charge the stock rows of the given warehouse are summed for the article.
            If String.IsNullOrEmpty(charge) Then Return main.lc.GetValue("SELECT SUM(l.Bestand) FROM FK_Artikel a, FK_LagerBestand l WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a.SheetNr = '" & ArtikelID & "'")
            ' With a charge the free quantity dftMengeFrei of matching FK_SerienNr rows is summed
            ' instead of the warehouse stock.
            Return main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & lLagerId & "' AND szSerienNr = '" & SqlWert(charge) & "' AND lArtikelID = '" & ArtikelID & "'")
        End If
    End Function

    ''' <summary>
    ''' Prüfspalte is the FK_Artikel column to match, e.g. "ArtikelNr" as passed by Lagerzubuchung,
    ''' and Artikelkennnung is its value.
    ''' </summary>
    Private Function GetLagerbestand(Artikelkennnung As String, Prüfspalte As String, Optional lLagerId As Integer = 1) As Double
        If main.lexV < 2018 Then
            Return main.lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        Else
            Return main.lc.GetValue("SELECT SUM(l.Bestand) FROM FK_Artikel a, FK_LagerBestand l WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        End If
    End Function

    Private Function GetBestellbestand(Artikelkennnung As String, Prüfspalte As String) As Double
        If main.lexV < 2018 Then
            Return main.lc.GetValue("SELECT Menge_bestellt FROM FK_Artikel WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        Else
            ' This branch always reads warehouse 1 and selects a single Menge_Bestellt value
            ' instead of a sum.
            Return main.lc.GetValue("SELECT l.Menge_Bestellt FROM FK_Artikel a, FK_LagerBestand l WHERE l.lLagerId = 1 AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        End If
    End Function

    ''' <summary>
    ''' Writes an absolute quantity rather than a delta. Like the other update helpers it has no
    ''' Return, so its Double result is always 0.
    ''' </summary>
    Private Function SetLagerbestand(Artikelkennnung As String, Menge As Double, Prüfspalte As String, lLagerId As Integer) As Double
        If main.lexV < 2018 Then
            ' Replacing the comma turns a German-formatted 2,5 into 2.5 for the SQL literal.
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = '" & Menge.ToString.Replace(",", ".") & "' WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        Else
            ' The joined UPDATE only changes an existing stock row; unlike the increase and
            ' decrease helpers it never creates one.
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Bestand = '" & Menge.ToString.Replace(",", ".") & "' WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        End If
    End Function

    Private Function DecreaseBestellbestand(Artikelkennnung As String, Menge As Double, Prüfspalte As String, Optional lLagerId As Integer = 1) As Double
        If main.lexV < 2018 Then
            ' The ordered quantity is clamped at zero: ordered 4 minus 6 gives 0, ordered 4 minus
            ' 3 gives 1.
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestellt = ( IF Menge_bestellt - " & Menge.ToString.Replace(",", ".") & " < 0 THEN 0 ELSE Menge_bestellt - " & Menge.ToString.Replace(",", ".") & " ENDIF ) WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        Else
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Menge_Bestellt =( IF l.Menge_Bestellt - " & Menge.ToString.Replace(",", ".") & " < 0 THEN 0 ELSE l.Menge_Bestellt - " & Menge.ToString.Replace(",", ".") & " ENDIF ) WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        End If
    End Function


    Private Function DecreaseLagerbestand(Artikelkennnung As String, Menge As Double, Prüfspalte As String, Optional lLagerId As Integer = 1) As Double
        If main.lexV < 2018 Then
            ' No lower bound applies here, so the stock can become negative.
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = Menge_bestand - '" & Menge.ToString.Replace(",", ".") & "' WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        Else
            ' From 2018 on, an article may have no stock row for this warehouse yet; in that case
            ' a row is created instead of updated.
            If main.lc.CheckExistance("SELECT * FROM FK_Artikel a, FK_LagerBestand l WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'") Then
                main.lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Bestand = l.Bestand - '" & Menge.ToString.Replace(",", ".") & "' WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
            Else
                ' The article's SheetNr is looked up by the same Prüfspalte match, and the new row
                ' starts at the negated quantity, e.g. decreasing by 2 yields Bestand -2.
                CreateLagerbestand(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'"), Menge * -1, lLagerId)
            End If
        End If
    End Function

    Private Function IncreaseBestellbestand(Artikelkennnung As String, Menge As Double, Prüfspalte As String, Optional lLagerId As Integer = 1) As Double
        If main.lexV < 2018 Then
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestellt = Menge_bestellt + '" & Menge.ToString.Replace(",", ".") & "' WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        Else
            ' No stock row is created here, so if none exists for the warehouse the update affects
            ' no rows.
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Menge_Bestellt = l.Menge_Bestellt + '" & Menge.ToString.Replace(",", ".") & "' WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        End If
    End Function

    Private Function IncreaseLagerbestand(Artikelkennnung As String, Menge As Double, Prüfspalte As String, Optional lLagerId As Integer = 1) As Double
        If main.lexV < 2018 Then
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = Menge_bestand + '" & Menge.ToString.Replace(",", ".") & "' WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
        Else
            If main.lc.CheckExistance("SELECT * FROM FK_Artikel a, FK_LagerBestand l WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'") Then
                main.lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Bestand = l.Bestand + '" & Menge.ToString.Replace(",", ".") & "' WHERE l.lLagerId = '" & lLagerId & "' AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'")
            Else
                ' A missing stock row is created with the increase as its starting quantity.
                CreateLagerbestand(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE " & Prüfspalte & " = '" & SqlWert(Artikelkennnung) & "'"), Menge, lLagerId)
            End If
        End If
    End Function

    ''' <summary>
    ''' Inserts a stock row only if none exists for this article and warehouse. It returns True
    ''' after a successful insert, and False when the row already exists or the insert fails, the
    ''' latter shown in a message box.
    ''' </summary>
    Public Function CreateLagerbestand(itemId As Integer, qty As Double, Optional lLagerId As Integer = 1) As Boolean
        Dim cmd As New LexCommandBuilder
        ' This check reads FK_LagerBestand directly, whereas the callers check through the join
        ' with FK_Artikel.
        If Not main.lc.CheckExistance("SELECT * FROM FK_LagerBestand WHERE lArtikelId = '" & itemId & "' AND lLagerId = '" & lLagerId & "'") Then
            cmd.AddParameter("lArtikelId", itemId, SADbType.Integer)
            cmd.AddParameter("lLagerId", lLagerId, SADbType.Integer)
            cmd.AddParameter("Bestand", qty, SADbType.Double)
            cmd.AddParameter("System_created", Now(), SADbType.TimeStamp)
            cmd.AddParameter("System_created_user", main.selectedProfile.user, SADbType.VarChar)
            cmd.AddParameter("System_updated", Now(), SADbType.TimeStamp)
            cmd.AddParameter("System_updated_user", main.selectedProfile.user, SADbType.VarChar)

            Dim INSERTCMD As SACommand = cmd.InsertCommand("FK_LagerBestand")
            Try
                main.lc.ExecuteNonQuery(INSERTCMD)
            Catch ex As Exception
                MessageBox.Show("Art.ID.: " & itemId & vbCr & "LagerID: " & lLagerId & vbCr & ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Caps the wanted quantity at the smallest qty among items whose itemKey equals ArtikelNr,
    ''' e.g. gMenge 10 with matching items of 4 and 7 returns 4. It is returned unchanged when items
    ''' is Nothing or no item matches.
    ''' </summary>
    Private Function MengeVerfügbar(ArtikelNr As String, gMenge As Double, items As Collection) As Double
        If items IsNot Nothing Then
            ' The typed loop variable casts each element, so the collection is expected to hold
            ' only IPluginLP.item objects.
            For Each item As IPluginLP.item In items
                If item.itemKey = ArtikelNr AndAlso item.qty < gMenge Then
                    gMenge = item.qty
                End If
            Next
        End If
        Return gMenge
    End Function

#End Region

End Class
