' Books stock movements and batch (Charge) quantities into the FK_ tables, partly through SQL
' strings built here and partly through LexCommandBuilder inserts. Lagerbuchung changes
' FK_Lagerbestand and writes an FK_Lagerjournal row. For batch-managed articles it also links that
' row to an FK_SerienNr entry through FK_LagerjournalSerienNr. Chargenabbuchung and
' Chargenzubuchung tie a batch to an order position and to an existing journal entry, move the
' batch's free quantity and then call ChargenmengeKorrektur, which sets the stock to the sum of
' free batch quantities, so for those articles the stock follows the batch figures. Results are
' reported through the Message event, and several failures also set er to True instead of
' throwing.
Imports System.Net.Http
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports Renci.SshNet
Imports Renci.SshNet.Common
Imports RestSharp
Imports Sap.Data.SQLAnywhere
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports s2industries.ZUGFeRD


Partial Public Class Lexware

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal, e.g. O'Neil
    ''' becomes O''Neil; Nothing is returned unchanged. Only string values go through it; the
    ''' numeric ids in the queries below are concatenated directly.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

#Region "Funktionen Chargenverwaltung"
    ''' <summary>
    ''' Adds Menge to a batch outside any order, creating the FK_SerienNr row first if the article
    ''' has no batch of that name yet. The branches only build the UPDATE statement; it runs once at
    ''' the end and returns True on success, or False with an error message if the database call
    ''' throws. No journal entry is written here.
    ''' </summary>
    Function Chargenzubuchungmanuell(ArtikelID As Integer, Charge As String, datum As String, Menge As Double, Optional Chargenzusatz As String = "", Optional Inventur As Boolean = False, Optional lLagerId As Integer = 1) As Boolean
        Dim sql As String
        ' The suffix becomes part of the batch name, so batch "A1" with suffix "2" is looked up
        ' and stored as "A1-2".
        If Not String.IsNullOrEmpty(Chargenzusatz) Then
            Charge = Charge & "-" & Chargenzusatz
        End If
        ' When lexV is 2018 or higher, batch rows are also matched on lLagerId. Below that, the
        ' WHERE clauses match only article and batch name, and lLagerId is only passed on to
        ' CreateCharge.
        If lexV >= 2018 Then
            ' CheckExistance returning False means no row matches, so the batch is treated as new
            ' for this article (and store).
            If lc.CheckExistance("SELECT * FROM FK_SerienNr WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'") = False Then
                CreateCharge(ArtikelID, Charge, Menge, lLagerId)
                ' Menge.ToString follows the current culture, so under German settings 2,5 is
                ' written as 2.5 before it goes into the SQL text; the value is quoted and left to
                ' the database to convert. For a new batch only the free quantity is raised here.
                sql = "UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "' WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'"
            Else
                ' Inventory corrections raise or lower only the free quantity and leave
                ' dftMengeGesamt untouched.
                If Inventur Then
                    sql = "UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "' WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'"
                Else
                    ' A receipt with Menge > 0 increases both the free and the total quantity.
                    ' Zero or negative amounts, e.g. -3, change only dftMengeFrei, so this method
                    ' never lowers dftMengeGesamt.
                    If Menge > 0 Then
                        sql = "UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "', dftMengeGesamt = dftMengeGesamt + '" & Menge.ToString.Replace(",", ".") & "' WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'"
                    Else
                        sql = "UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "' WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'"
                    End If
                End If
            End If
        Else
            ' Same cases as above but without the lLagerId filter, so an existing batch name for
            ' the article is updated in every store that holds a row for it.
            If lc.CheckExistance("SELECT * FROM FK_SerienNr WHERE lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'") = False Then
                CreateCharge(ArtikelID, Charge, Menge, lLagerId)
                sql = "UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "' WHERE lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'"
            Else
                If Inventur Then
                    sql = "UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "' WHERE lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'"

                Else
                    If Menge > 0 Then
                        sql = "UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "', dftMengeGesamt = dftMengeGesamt + '" & Menge.ToString.Replace(",", ".") & "' WHERE lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'"
                    Else
                        sql = "UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "' WHERE lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & SqlText(Charge) & "'"
                    End If
                End If
            End If
        End If
        ' The message and the return value reflect only this UPDATE; the outcome of CreateCharge
        ' is not checked here.
        Try
            lc.ExecuteNonQuery(sql)
            RaiseEvent Message("Charge '" & Charge & "', Menge " & Menge & " wurde zugebucht", "", frmMain.LogIcons.Success)
            Return True
        Catch ex As Exception
            RaiseEvent Message("Chargenbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one FK_Lagerjournal row for an article without touching FK_Lagerbestand. If a batch
    ''' name is given and that batch exists in the given store, the row is linked to it in
    ''' FK_LagerjournalSerienNr.
    ''' </summary>
    Private Sub LagerJournalEintrag(ArtikelNr As String, Menge As Double, Charge As String, text As String, Optional LagerId As Integer = 1)
        ' The journal number is one above the value lc.GetMax returns for lNr. It is kept in lNr
        ' because the batch link below must reference the same number.
        Dim lNr As Integer = lc.GetMax("FK_Lagerjournal", "lNr") + 1
        Dim dtArtikel As DataRow = lc.GetRow("SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(ArtikelNr) & "'")
        Dim LC_Befehlsstring As New LexCommandBuilder
        LC_Befehlsstring.AddParameter("lNr", CType(lNr, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("szArtikelNr", ArtikelNr, SADbType.VarChar)
        LC_Befehlsstring.AddParameter("tsAktion", Now, SADbType.Timestamp)
        ' Description and lType follow the sign of Menge. Positive or negative amounts get lType 3
        ' with the given text, or with "Manueller Zugang"/"Manueller Abgang" when the text is
        ' empty. Menge = 0 keeps the text as given and gets lType 0. For example, Menge 5 with
        ' empty text gives "Manueller Zugang".
        If Menge > 0 And String.IsNullOrEmpty(text) Then
            LC_Befehlsstring.AddParameter("szBeschreibung", "Manueller Zugang", SADbType.VarChar)
            LC_Befehlsstring.AddParameter("lType", 3, SADbType.VarChar)
        ElseIf Menge > 0 Then
            LC_Befehlsstring.AddParameter("szBeschreibung", text, SADbType.VarChar)
            LC_Befehlsstring.AddParameter("lType", 3, SADbType.VarChar)
        ElseIf Menge < 0 And String.IsNullOrEmpty(text) Then
            LC_Befehlsstring.AddParameter("szBeschreibung", "Manueller Abgang", SADbType.VarChar)
            LC_Befehlsstring.AddParameter("lType", 3, SADbType.VarChar)
        ElseIf Menge < 0 Then
            LC_Befehlsstring.AddParameter("szBeschreibung", text, SADbType.VarChar)
            LC_Befehlsstring.AddParameter("lType", 3, SADbType.VarChar)
        Else
            LC_Befehlsstring.AddParameter("szBeschreibung", text, SADbType.VarChar)
            LC_Befehlsstring.AddParameter("lType", 0, SADbType.VarChar)
        End If
        LC_Befehlsstring.AddParameter("lAuftragsKennung", CType(0, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lPos", CType(0, Integer), SADbType.VarChar)
        LC_Befehlsstring.AddParameter("dftMenge", Menge, SADbType.Double)
        LC_Befehlsstring.AddParameter("szUser", selectedProfile.user, SADbType.VarChar)
        ' The article's fSerienChargenNr flag is copied from the FK_Artikel row read above by
        ' ArtikelNr.
        LC_Befehlsstring.AddParameter("fSerienChargenNr", dtArtikel("fSerienChargenNr"), SADbType.VarChar)
        ' dftBestand and dftBestellt are snapshots taken when the entry is written; because this
        ' method changes no stock, dftBestand shows the level as it stands at that moment.
        LC_Befehlsstring.AddParameter("dftBestand", CType(GetLagerbestand(ArtikelNr, "ArtikelNr", LagerId), Double), SADbType.Double)
        LC_Befehlsstring.AddParameter("dftBestellt", CType(GetBestellbestand(ArtikelNr, "ArtikelNr"), Double), SADbType.Double)
        ' The lLagerId column is only filled when lexV is 2018 or higher.
        If lexV >= 2018 Then LC_Befehlsstring.AddParameter("lLagerId", LagerId, SADbType.VarChar)
        Dim command = LC_Befehlsstring.InsertCommand("FK_Lagerjournal")
        ' If the journal insert fails, er is set and the method returns before the batch link, so
        ' no FK_LagerjournalSerienNr row is written for a journal number that was not inserted.
        Try
            lc.ExecuteNonQuery(command)
            If Menge = 0 Then
                RaiseEvent Message("Lagerjournaleintrag für Artikelnummer " & ArtikelNr & " erstellt ", "", frmMain.LogIcons.Success)
            Else
                RaiseEvent Message("Lagerbuchung für Artikelnummer " & ArtikelNr & " durchgeführt ", "", frmMain.LogIcons.Success)
            End If
        Catch ex As Exception
            RaiseEvent Message("Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            er = True
            Exit Sub
        End Try
        ' The link is only written when the batch already exists for this store and article. The
        ' article's SheetNr is resolved from ArtikelNr inside the subquery, and no batch is
        ' created here.
        If Not String.IsNullOrEmpty(Charge) Then
            If lc.CheckExistance("SELECT lID FROM FK_SerienNr WHERE lLagerId = '" & LagerId & "' AND szSerienNr = '" & SqlText(Charge) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(ArtikelNr) & "')") = True Then
                LC_Befehlsstring = New LexCommandBuilder
                LC_Befehlsstring.AddParameter("lID", lc.GetMax("FK_LagerjournalSerienNr", "lID") + 1, SADbType.Int32)
                LC_Befehlsstring.AddParameter("lLagerjournalID", lNr, SADbType.Int32)
                ' lMenge is always 1, while dftMenge holds the amount without its sign, e.g. Menge
                ' -4 is stored as 4; the direction shows only in the journal row's dftMenge.
                LC_Befehlsstring.AddParameter("lMenge", CType(1, Integer), SADbType.Int32)
                LC_Befehlsstring.AddParameter("lSerienNrID", lc.GetValue("SELECT lID FROM FK_SerienNr WHERE lLagerId = '" & LagerId & "' AND szSerienNr = '" & SqlText(Charge) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(ArtikelNr) & "')"), SADbType.Int32)
                LC_Befehlsstring.AddParameter("dftMenge", CType(Math.Abs(Menge), Double), SADbType.Double)
                command = LC_Befehlsstring.InsertCommand("FK_LagerjournalSerienNr")
                Try
                    lc.ExecuteNonQuery(command)
                Catch ex As Exception
                    RaiseEvent Message("Lagerjournal - Charge Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                    er = True
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when booking Menge would take the summed Bestand of the article in that store
    ''' below zero; a sum of 5 with Menge -7 gives -2, so True. When ConfigStockItemNegativ is True,
    ''' the If body is skipped and the function returns the Boolean default False, so any amount
    ''' passes.
    ''' </summary>
    Private Function CheckNegativ(SheetNr, lLagerId, Menge) As Boolean
        ReadConfig()
        'ACHTUNG hier mir Bestandssumme arbeiten, sonst nicht richtig
        If ConfigStockItemNegativ = False Then
            ' Summing Bestand takes every FK_Lagerbestand row for the article and store into
            ' account at once.
            If CDbl(lc.GetValue("SELECT SUM(Bestand) FROM FK_Lagerbestand WHERE lArtikelId = '" & SheetNr & "' AND lLagerId = '" & lLagerId & "'")) + Menge < 0 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Books Menge for an article in one store. It optionally changes FK_Lagerbestand, then writes
    ''' a journal entry and, for batch-managed articles with a batch name, the batch link. Unlike
    ''' Chargenzubuchungmanuell, it changes no FK_SerienNr quantity.
    ''' </summary>
    Sub Lagerbuchung(ArtikelNr As String, Menge As Double, datum As Date, Optional text As String = "", Optional lagerbuchen As Boolean = True, Optional Charge As String = "", Optional lLagerId As Integer = 1) 'Wenn text keine integerzahl sein soll (als string) dann den text hier eintragen
        Dim dtArticle As DataRow = lc.GetRow("SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(ArtikelNr) & "'")
        ' For batch-managed articles the stock is first set to the sum of free batch quantities,
        ' so the booking below starts from the batch figures.
        If dtArticle("fSerienChargenNr") = 1 Then
            ChargenmengeKorrektur(dtArticle("SheetNr"), lLagerId)
        End If
        ' Booking requires bStatus_lager = 1. Batch-managed articles then skip the negative-stock
        ' test, while all others need CheckNegativ to be False. Because Or does not short-circuit,
        ' CheckNegativ still runs for batch-managed articles once bStatus_lager is 1.
        If dtArticle("bStatus_lager") = 1 AndAlso (CheckNegativ(dtArticle("SheetNr"), lLagerId, Menge) = False Or dtArticle("fSerienChargenNr") = 1) Then
            ' The journal number is taken before the stock changes and is reused for the batch
            ' link below.
            Dim lNr As Integer = lc.GetMax("FK_Lagerjournal", "lNr") + 1
            ' With lagerbuchen False, only the journal is written and FK_Lagerbestand is left
            ' alone. Otherwise an existing stock row for this article and store goes to
            ' IncreaseLagerbestand; if there is none, CreateLagerbestand is called with Menge.
            If lagerbuchen = True Then
                If lc.CheckExistance("FK_Lagerbestand", ("lArtikelId = '" & dtArticle("SheetNr") & "' AND lLagerId = '" & lLagerId & "'")) = True Then
                    IncreaseLagerbestand(ArtikelNr, Menge, "ArtikelNr", lLagerId)
                Else
                    CreateLagerbestand(dtArticle("SheetNr"), Menge, lLagerId)
                End If
            End If

            Dim LC_Befehlsstring As New LexCommandBuilder
            LC_Befehlsstring.AddParameter("lNr", CType(lNr, Integer), SADbType.Int32)
            LC_Befehlsstring.AddParameter("szArtikelNr", ArtikelNr, SADbType.VarChar)
            LC_Befehlsstring.AddParameter("tsAktion", Now, SADbType.Timestamp)
            If Menge > 0 And String.IsNullOrEmpty(text) Then
                LC_Befehlsstring.AddParameter("szBeschreibung", "Manueller Zugang", SADbType.VarChar)
                LC_Befehlsstring.AddParameter("lType", 3, SADbType.VarChar)
            ElseIf Menge > 0 Then
                LC_Befehlsstring.AddParameter("szBeschreibung", text, SADbType.VarChar)
                LC_Befehlsstring.AddParameter("lType", 3, SADbType.VarChar)
            ElseIf Menge < 0 And String.IsNullOrEmpty(text) Then
                LC_Befehlsstring.AddParameter("szBeschreibung", "Manueller Abgang", SADbType.VarChar)
                LC_Befehlsstring.AddParameter("lType", 3, SADbType.VarChar)
            ElseIf Menge < 0 Then
                LC_Befehlsstring.AddParameter("szBeschreibung", text, SADbType.VarChar)
                LC_Befehlsstring.AddParameter("lType", 3, SADbType.VarChar)
            Else
                LC_Befehlsstring.AddParameter("szBeschreibung", text, SADbType.VarChar)
                LC_Befehlsstring.AddParameter("lType", 0, SADbType.VarChar)
            End If
            LC_Befehlsstring.AddParameter("lAuftragsKennung", CType(0, Integer), SADbType.Int32)
            LC_Befehlsstring.AddParameter("lPos", CType(0, Integer), SADbType.VarChar)
            LC_Befehlsstring.AddParameter("dftMenge", Menge, SADbType.Double)
            LC_Befehlsstring.AddParameter("szUser", selectedProfile.user, SADbType.VarChar)
            LC_Befehlsstring.AddParameter("fSerienChargenNr", dtArticle("fSerienChargenNr"), SADbType.VarChar)
            ' GetLagerbestand is read after the stock step above, so any change made there is
            ' already included in dftBestand.
            LC_Befehlsstring.AddParameter("dftBestand", CType(GetLagerbestand(ArtikelNr, "ArtikelNr", lLagerId), Double), SADbType.Double)
            LC_Befehlsstring.AddParameter("dftBestellt", CType(GetBestellbestand(ArtikelNr, "ArtikelNr"), Double), SADbType.Double)
            If lexV >= 2018 Then LC_Befehlsstring.AddParameter("lLagerId", lLagerId, SADbType.VarChar)
            Dim command = LC_Befehlsstring.InsertCommand("FK_Lagerjournal")
            Try
                lc.ExecuteNonQuery(command)
                If Menge = 0 Then
                    RaiseEvent Message("Lagerjournaleintrag für Artikelnummer " & ArtikelNr & " erstellt ", "", frmMain.LogIcons.Success)
                Else
                    RaiseEvent Message("Lagerbuchung für Artikelnummer " & ArtikelNr & " durchgeführt ", "", frmMain.LogIcons.Success)
                End If
            Catch ex As Exception
                RaiseEvent Message("Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                er = True
                ' The stock change made above stays in place; er is set and the batch link is
                ' skipped.
                Exit Sub
            End Try
            'Chargeninfos hinzufügen.
            If dtArticle("fSerienChargenNr") = 1 Then
                ' Unlike LagerJournalEintrag, the batch is not checked for existence first. Its
                ' lID is looked up by store, name and article and written as lSerienNrID, with
                ' lMenge 1 and the amount without its sign.
                If Not String.IsNullOrEmpty(Charge) Then
                    LC_Befehlsstring = New LexCommandBuilder
                    LC_Befehlsstring.AddParameter("lID", lc.GetMax("FK_LagerjournalSerienNr", "lID") + 1, SADbType.Int32)
                    LC_Befehlsstring.AddParameter("lLagerjournalID", lNr, SADbType.Int32)
                    LC_Befehlsstring.AddParameter("lMenge", CType(1, Integer), SADbType.Int32)
                    LC_Befehlsstring.AddParameter("lSerienNrID", lc.GetValue("SELECT lID FROM FK_SerienNr WHERE lLagerId = '" & lLagerId & "' AND szSerienNr = '" & SqlText(Charge) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(ArtikelNr) & "')"), SADbType.Int32)
                    LC_Befehlsstring.AddParameter("dftMenge", CType(Math.Abs(Menge), Double), SADbType.Double)
                    command = LC_Befehlsstring.InsertCommand("FK_LagerjournalSerienNr")
                    Try
                        lc.ExecuteNonQuery(command)
                    Catch ex As Exception
                        RaiseEvent Message("Lagerjournal - Charge Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                        er = True
                    End Try
                End If

            End If
        Else
            ' Reached whenever the condition above fails, which includes bStatus_lager not being
            ' 1. -Menge turns a withdrawal of -7 into 7 in the message.
            RaiseEvent Message("Lagerbestand in Lager " & lLagerId & " für Artikelnummer " & ArtikelNr & " wird nach Abzug von " & -Menge & " negativ. Lagerbuchung abgebrochen", "", frmMain.LogIcons.Error)
        End If
    End Sub

    ''' <summary>
    ''' Sets the article's stock in one store to the sum of dftMengeFrei over all its batches there,
    ''' e.g. free quantities 4 and 6 give a stock of 10. It has no Return statement, so callers
    ''' always get the Boolean default False.
    ''' </summary>
    Function ChargenmengeKorrektur(ArtikelID As Integer, lLagerId As Integer) As Boolean
        Dim Chargensumme As Double = lc.GetValue("Select SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = '" & ArtikelID & "'")
        SetLagerbestand(ArtikelID, Chargensumme, "SheetNr", lLagerId)
    End Function

    ''' <summary>
    ''' Books a batch out against an order position. It resolves the batch id, links it to journal
    ''' entry LagerjounalID and to the position in FK_SerNrAuftPos, lowers the batch's free quantity
    ''' by Menge and recomputes the stock. The journal number comes from the caller; this method
    ''' writes no FK_Lagerjournal row.
    ''' </summary>
    Private Function Chargenabbuchung(ArtikelID As Integer, Charge As String, Menge As Double, Pos_lNr As Integer, AuftragsNr As String, AuftragsKennung As Integer, LagerjounalID As Integer, lLagerId As Integer) As Boolean
        Dim LC_Befehlsstring As New LexCommandBuilder
        ' GetCharge receives Menge here, and the id it returns is used for both link rows and for
        ' the UPDATE below.
        Dim SerienNrID As Integer = GetCharge(ArtikelID, Charge, Menge, lLagerId)
        LC_Befehlsstring = New LexCommandBuilder
        LC_Befehlsstring.AddParameter("lID", lc.GetMax("FK_LagerjournalSerienNr", "lID") + 1, SADbType.Int32)
        LC_Befehlsstring.AddParameter("lSerienNrID", CType(SerienNrID, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lLagerjournalID", CType(LagerjounalID, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lMenge", CType(1, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("dftMenge", CType(Menge, Double), SADbType.Double)
        Dim command = LC_Befehlsstring.InsertCommand("FK_LagerjournalSerienNr")

        ' A failed journal link only sets er; the method still goes on with the order link and the
        ' quantity change.
        Try
            lc.ExecuteNonQuery(command)
        Catch ex As Exception
            RaiseEvent Message("Lagerjournal - Charge Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            er = True
        End Try
        LC_Befehlsstring = New LexCommandBuilder
        LC_Befehlsstring.AddParameter("lID", lc.GetMax("FK_SerNrAuftPos", "lID") + 1, SADbType.Int32)
        LC_Befehlsstring.AddParameter("lAuftragsPosID", CType(Pos_lNr, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("szAuftragsNr", CType(AuftragsNr, String), SADbType.VarChar)
        LC_Befehlsstring.AddParameter("lAuftragsKennung", CType(AuftragsKennung, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lSerienNrID", CType(SerienNrID, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lArtikelID", CType(ArtikelID, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("dftMenge", CType(Menge, Double), SADbType.Double)
        command = LC_Befehlsstring.InsertCommand("FK_SerNrAuftPos")
        ' The order link, the free-quantity decrement and the stock recompute share one Try. If
        ' the FK_SerNrAuftPos insert throws, batch quantity and stock stay as they were and False
        ' is returned.
        Try
            lc.ExecuteNonQuery(command)
            ' Menge is subtracted as given, e.g. free 10 and Menge 3 leaves 7. The row is picked
            ' by lID and store, and the decimal comma becomes a point as in
            ' Chargenzubuchungmanuell.
            lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei - '" & Menge.ToString.Replace(",", ".") & "' WHERE lLagerId = '" & lLagerId & "' AND lID = " & SerienNrID)
            ' Runs after the decrement so the stock is recomputed from the lowered batch sum.
            ChargenmengeKorrektur(ArtikelID, lLagerId)
            RaiseEvent Message("Charge '" & Charge & "', Menge " & Menge & " wurde gebucht", "", frmMain.LogIcons.Success)
            Return True
        Catch ex As Exception
            RaiseEvent Message("Chargenbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Counterpart of Chargenabbuchung for receipts. It writes the same two link rows and adds
    ''' Menge to the batch's free quantity. When Chargengesamtmenge_aktualisieren is True, it also
    ''' adds Menge to dftMengeGesamt. It then recomputes the stock.
    ''' </summary>
    Private Function Chargenzubuchung(ArtikelID As Integer, Charge As String, Menge As Double, Pos_lNr As Integer, AuftragsNr As String, AuftragsKennung As Integer, LagerjounalID As Integer, lLagerId As Integer, Optional Chargengesamtmenge_aktualisieren As Boolean = False) As Boolean
        Dim LC_Befehlsstring As New LexCommandBuilder
        Dim SerienNrID As Integer

        'Wenn wir aus Alt Pack zubuchen, wird die Chargengesamtmenge nicht aktualisiert
        If Chargengesamtmenge_aktualisieren = True Then
            ' With the flag set, GetCharge receives 0 and dftMengeGesamt is raised by the explicit
            ' UPDATE below. Without it, GetCharge receives Menge and that UPDATE does not run.
            SerienNrID = GetCharge(ArtikelID, Charge, 0, lLagerId)
        Else
            SerienNrID = GetCharge(ArtikelID, Charge, Menge, lLagerId)
        End If

        LC_Befehlsstring = New LexCommandBuilder
        LC_Befehlsstring.AddParameter("lID", lc.GetMax("FK_LagerjournalSerienNr", "lID") + 1, SADbType.Int32)
        LC_Befehlsstring.AddParameter("lSerienNrID", CType(SerienNrID, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lLagerjournalID", CType(LagerjounalID, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lMenge", CType(1, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("dftMenge", CType(Menge, Double), SADbType.Double)
        Dim command = LC_Befehlsstring.InsertCommand("FK_LagerjournalSerienNr")

        ' As in Chargenabbuchung, a failure here only sets er, and the order link is still
        ' attempted.
        Try
            lc.ExecuteNonQuery(command)
        Catch ex As Exception
            RaiseEvent Message("Lagerjournal - Charge Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            er = True
        End Try
        LC_Befehlsstring = New LexCommandBuilder
        LC_Befehlsstring.AddParameter("lID", lc.GetMax("FK_SerNrAuftPos", "lID") + 1, SADbType.Int32)
        LC_Befehlsstring.AddParameter("lAuftragsPosID", CType(Pos_lNr, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("szAuftragsNr", CType(AuftragsNr, String), SADbType.VarChar)
        LC_Befehlsstring.AddParameter("lAuftragsKennung", CType(AuftragsKennung, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lSerienNrID", CType(SerienNrID, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("lArtikelID", CType(ArtikelID, Integer), SADbType.Int32)
        LC_Befehlsstring.AddParameter("dftMenge", CType(Menge, Double), SADbType.Double)
        command = LC_Befehlsstring.InsertCommand("FK_SerNrAuftPos")
        Try
            lc.ExecuteNonQuery(command)
            ' dftMengeGesamt is raised before dftMengeFrei, and both run only if the
            ' FK_SerNrAuftPos insert succeeded.
            If Chargengesamtmenge_aktualisieren = True Then
                lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeGesamt = dftMengeGesamt + '" & Menge.ToString.Replace(",", ".") & "' WHERE lLagerId = '" & lLagerId & "' AND lID = " & SerienNrID)
            End If
            lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" & Menge.ToString.Replace(",", ".") & "' WHERE lLagerId = '" & lLagerId & "' AND lID = " & SerienNrID)

            ' Recomputes the stock from the raised free quantities, e.g. batches at 4 and 6 free
            ' plus a receipt of 5 on the first give 15.
            ChargenmengeKorrektur(ArtikelID, lLagerId)
            RaiseEvent Message("Charge '" & Charge & "' wurde gebucht", "", frmMain.LogIcons.Success)
            Return True
        Catch ex As Exception
            RaiseEvent Message("Chargenbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            Return False
        End Try

    End Function

#End Region

End Class
