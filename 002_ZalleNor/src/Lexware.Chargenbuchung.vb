' Posts order-related stock movements to database tables. It reserves an item for an order line
' and links the reservation to that line, books batch quantities out of or into a warehouse, and
' spreads a quantity across the free batches. It also creates or reuses a process record for an
' order and sorts pipe-separated text lines by their fifth field. Each new row id is read as the
' current maximum plus one just before its insert, so the inserts and the updates that reuse those
' ids depend on that read-then-write order. Errors are reported through the Message event, and
' several paths also set main.er.
Imports Newtonsoft.Json
Imports RestSharp
Imports s2industries.ZUGFeRD
Imports Sap.Data.SQLAnywhere
Imports System.Drawing.Printing

Partial Public Class Lexware


    ''' <summary>
    ''' Inserts a reservation row for the ordered quantity, then marks order position LNr as
    ''' reserved and stores the reservation id on it. The label Neu restarts the whole build, so a
    ''' failed insert recomputes the max-plus-one id and tries again, up to 1000 retries.
    ''' </summary>
    Public Sub AddStockItemEntry(itemID As Integer, appNo As String, LNr As Integer, orderItem As IPlugin.Item)
        ' Retry counter for the GoTo loop; it is declared above the label, so retries do not reset
        ' it.
        Dim er As Integer = 0

Neu:
        ' belege den Artikel reservierung dem Auftrag zu
        Dim aBuilderReserve As New LexCommandBuilder
        aBuilderReserve.AddParameter("lArtikelID", itemID, SADbType.Integer)
        aBuilderReserve.AddParameter("tsAktion", Now.ToString("yyyy-MM-dd HH:mm:ss.000000"), SADbType.DateTime)
        aBuilderReserve.AddParameter("lType", 0, SADbType.Integer)
        aBuilderReserve.AddParameter("szVorgang", "Auftrag < AB " & appNo & " >", SADbType.VarChar)
        aBuilderReserve.AddParameter("dftResMenge", orderItem.OrderQuantity, SADbType.Double)
        ' The reserved-until value is today at midnight, while tsAktion carries the current time;
        ' both are passed as formatted strings with a DateTime type.
        aBuilderReserve.AddParameter("tsResBis", Now.ToString("yyyy-MM-dd 00:00:00.000000"), SADbType.DateTime)
        aBuilderReserve.AddParameter("dftGeliefertMenge", 0, SADbType.Integer)
        aBuilderReserve.AddParameter("fAbgeschlossen", 0, SADbType.Integer)
        aBuilderReserve.AddParameter("szUser", "ZalleNor", SADbType.VarChar)

        ' The warehouse id column is only added when main.lexV is 2018 or higher.
        If main.lexV >= 2018 Then aBuilderReserve.AddParameter("lLagerId", orderItem.LagerID, SADbType.Integer)

        ' The id is read again on each pass through Neu, so if another writer took the same id and
        ' the insert fails, the retry picks the next maximum.
        Dim Max As Integer = main.lc.GetMax("FK_Artikelreservierung", "lID") + 1
        aBuilderReserve.AddParameter("lID", Max, SADbType.Integer)
        Dim InComReserve As SACommand = aBuilderReserve.InsertCommand("FK_Artikelreservierung")
        Try
            main.lc.ExecuteNonQuery(InComReserve)
            RaiseEvent Message("Artikelreservierung durchgeführt", "", frmMain.LogIcons.Success)
        Catch ex As Exception
            ' Once 1000 retries have failed, the error is logged, main.er is set and execution
            ' continues to the update below with the last Max.
            If er < 1000 Then
                er = er + 1
                GoTo Neu
            Else
                RaiseEvent Message("Error 1220, Artikelreservierung " & ex.Message, "", frmMain.LogIcons.Error)
                main.er = True
            End If
        End Try

        ' nach dem Insert die ArtikelreservierungID auch gleich mit dem Auftrag verbinden
        Dim ubuilder As New LexCommandBuilder
        ubuilder.AddParameter("fReserviert", 1, SADbType.Integer)
        ubuilder.AddParameter("lArtikelReservierungID", Max, SADbType.Integer)
        ' The filter is built from LNr, and Max ties that position to the reservation id used by
        ' the insert above.
        Dim acUpdate As SACommand = ubuilder.UpdateCommand("FK_AuftragPos", "LNr= " & LNr)
        Try
            main.lc.ExecuteNonQuery(acUpdate)
        Catch ex As Exception
            RaiseEvent Message("Error 1221, Artikelreservierung Update Order " & ex.Message, "", frmMain.LogIcons.Error)
            main.er = True
        End Try
    End Sub

    ''' <summary>
    ''' Books a quantity out of one batch. It gets the batch id from GetCharge, inserts a
    ''' FK_SerNrAuftPos row linking position, order and batch, and then lowers dftMengeFrei on the
    ''' matching FK_SerienNr row by Menge. It returns False if either statement throws; if only the
    ''' update throws, the inserted link row stays.
    ''' </summary>
    Private Function Chargenabbuchung(ArtikelID As Integer, Charge As String, Menge As Double, Pos_lNr As Integer, AuftragsNr As String, AuftragsKennung As Integer, lLagerId As Integer) As Boolean
        Dim aBuilder As New LexCommandBuilder
        Dim seriID As Integer = GetCharge(ArtikelID, Charge, Menge, lLagerId)
        aBuilder.AddParameter("lID", main.lc.GetMax("FK_SerNrAuftPos", "lID") + 1, SADbType.Integer)
        aBuilder.AddParameter("lAuftragsPosID", Pos_lNr, SADbType.Integer)
        aBuilder.AddParameter("szAuftragsNr", AuftragsNr, SADbType.VarChar)
        aBuilder.AddParameter("lAuftragsKennung", AuftragsKennung, SADbType.Integer)
        aBuilder.AddParameter("lSerienNrID", seriID, SADbType.Integer)
        aBuilder.AddParameter("lArtikelID", ArtikelID, SADbType.Integer)
        aBuilder.AddParameter("dftMenge", Menge, SADbType.Double)
        Dim aInCom As SACommand = aBuilder.InsertCommand("FK_SerNrAuftPos")
        Try
            ' In the update below, Menge.ToString follows the current culture, so a comma becomes
            ' a dot for the SQL literal (2,5 becomes 2.5), and quotes in Charge are doubled so the
            ' name stays inside its literal.
            main.lc.ExecuteNonQuery(aInCom)
            'Seriennummer reduzieren
            main.lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei - '" &
                                     Menge.ToString().Replace(",", ".") &
                                     "' WHERE lLagerId = '" & lLagerId & "' AND szSerienNr = '" &
                                     Replace(Charge, "'", "''") & "' AND lArtikelID = '" &
                                     ArtikelID & "'")
            RaiseEvent Message("Charge '" & Charge & "' wurde gebucht", "", frmMain.LogIcons.Success)
        Catch ex As Exception
            RaiseEvent Message("Chargenbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Does the same as Chargenabbuchung for incoming stock: the same link insert, then two
    ''' separate updates that raise both dftMengeGesamt and dftMengeFrei of the matching batch by
    ''' Menge.
    ''' </summary>
    Private Function Chargenzubuchung(ArtikelID As Integer, Charge As String, Menge As Double, Pos_lNr As Integer, AuftragsNr As String, AuftragsKennung As Integer, lLagerId As Integer) As Boolean
        Dim aBuilder As New LexCommandBuilder
        Dim seriID As Integer = GetCharge(ArtikelID, Charge, Menge, lLagerId)
        aBuilder.AddParameter("lID", main.lc.GetMax("FK_SerNrAuftPos", "lID") + 1, SADbType.Integer)
        aBuilder.AddParameter("lAuftragsPosID", Pos_lNr, SADbType.Integer)
        aBuilder.AddParameter("szAuftragsNr", AuftragsNr, SADbType.VarChar)
        aBuilder.AddParameter("lAuftragsKennung", AuftragsKennung, SADbType.Integer)
        aBuilder.AddParameter("lSerienNrID", seriID, SADbType.Integer)
        aBuilder.AddParameter("lArtikelID", ArtikelID, SADbType.Integer)
        aBuilder.AddParameter("dftMenge", Menge, SADbType.Double)
        Dim aInCom As SACommand = aBuilder.InsertCommand("FK_SerNrAuftPos")
        Try
            main.lc.ExecuteNonQuery(aInCom)
            'Seriennummer erhöhen
            main.lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeGesamt = dftMengeGesamt + '" &
                                    Menge.ToString().Replace(",", ".") &
                                    "' WHERE lLagerId = '" & lLagerId & "' AND szSerienNr = '" &
                                    Replace(Charge, "'", "''") & "' AND lArtikelID = '" &
                                    ArtikelID & "'")
            ' If this second update throws, the total has already been raised and False is
            ' returned.
            main.lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei + '" &
                                    Menge.ToString().Replace(",", ".") &
                                    "' WHERE lLagerId = '" & lLagerId & "' AND szSerienNr = '" &
                                    Replace(Charge, "'", "''") & "' AND lArtikelID = '" &
                                    ArtikelID & "'")
            RaiseEvent Message("Charge '" & Charge & "' wurde gebucht", "", frmMain.LogIcons.Success)
        Catch ex As Exception
            RaiseEvent Message("Chargenbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Distributes Menge over the batches of article SheetNr that still have free quantity. For
    ''' each batch it writes a journal row tied to LagerjounalID and a FK_SerNrAuftPos row, each
    ''' with the part booked from that batch. It then either reduces the batch and returns True, or
    ''' empties the batch and carries the remainder on to the next one.
    ''' </summary>
    Private Function Chargenbuchung(AuftragsNr As String, AuftragsKennung As IPlugin.Ordertype, PosID As Integer, ArtikelNr As String, SheetNr As Integer, Menge As Double, LagerjounalID As Integer) As Boolean
        ' Only batches with dftMengeFrei above 0 are read, and ORDER BY lID fixes the order in
        ' which they are used.
        Dim dt As DataTable = main.lc.GetTable("SELECT lID, dftMengeFrei FROM FK_SerienNr WHERE dftMengeFrei > 0 AND lArtikelID = " & SheetNr & " ORDER BY lID")
        For Each row As DataRow In dt.Rows
            'Lagerbuchung durchführen
            Dim aBuilder As New LexCommandBuilder
            aBuilder.AddParameter("lID", main.lc.GetMax("FK_LagerjournalSerienNr", "lID") + 1, SADbType.Integer)
            aBuilder.AddParameter("lSerienNrID", row("lID"), SADbType.Integer)
            aBuilder.AddParameter("lLagerjournalID", LagerjounalID, SADbType.Integer)
            aBuilder.AddParameter("lMenge", 1, SADbType.Integer)
            ' Example: Menge 5 and a batch with 3 free gives 3 - 5 < 0, so 3 is booked, the batch
            ' is set to 0 and Menge becomes 2. A next batch with 4 free gives 4 - 2 >= 0, so 2 is
            ' booked and True is returned.
            If row("dftMengeFrei") - Menge >= 0 Then
                aBuilder.AddParameter("dftMenge", Menge, SADbType.Double)
            Else
                aBuilder.AddParameter("dftMenge", row("dftMengeFrei"), SADbType.Double)
            End If
            Dim aInCom As SACommand = aBuilder.InsertCommand("FK_LagerjournalSerienNr")
            Try
                main.lc.ExecuteNonQuery(aInCom)
            Catch ex As Exception
                RaiseEvent Message("Error 1300, Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                main.er = True
            End Try

            aBuilder = New LexCommandBuilder
            aBuilder.AddParameter("lID", main.lc.GetMax("FK_SerNrAuftPos", "lID") + 1, SADbType.Integer)
            aBuilder.AddParameter("lAuftragsPosID", PosID, SADbType.Integer)
            aBuilder.AddParameter("szAuftragsNr", AuftragsNr, SADbType.VarChar)
            aBuilder.AddParameter("lAuftragsKennung", AuftragsKennung, SADbType.Integer)
            aBuilder.AddParameter("lSerienNrID", row("lID"), SADbType.Integer)
            aBuilder.AddParameter("lArtikelID", SheetNr, SADbType.Integer)
            If row("dftMengeFrei") - Menge >= 0 Then
                aBuilder.AddParameter("dftMenge", Menge, SADbType.Double)
            Else
                aBuilder.AddParameter("dftMenge", row("dftMengeFrei"), SADbType.Double)
            End If

            aInCom = aBuilder.InsertCommand("FK_SerNrAuftPos")
            Try
                main.lc.ExecuteNonQuery(aInCom)
            Catch ex As Exception
                RaiseEvent Message("Error 1301, Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                main.er = True
            End Try


            ' This repeats the comparison made at both inserts, and it gives the same answer
            ' because Menge only changes after this check.
            If row("dftMengeFrei") - Menge >= 0 Then
                'Seriennummer reduzieren
                main.lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei - " & Menge.ToString.Replace(",", ".") & " WHERE lID = " & row("lID"))
                Return True
            Else
                'Seriennummer auf Null setzen
                main.lc.ExecuteNonQuery("UPDATE FK_SerienNr SET dftMengeFrei = 0 WHERE lID = " & row("lID"))
                Menge = Menge - row("dftMengeFrei")
            End If
        Next
        ' Reached when no batch is free or the free total is below Menge; every batch read has
        ' then been set to 0 and the partial bookings remain.
        Return False
    End Function

    ''' <summary>
    ''' Returns the VorgangNr already stored on the FK_Auftrag row for appID if it is not DBNull.
    ''' Otherwise it draws the next number from range "Vorg", inserts an FK_Vorgang row with the
    ''' order as its source document, and writes the new row id into VorgangNr, which a later call
    ''' for the same order returns.
    ''' </summary>
    Private Function NewProcessID(appID As Integer, appType As Integer) As Integer
        Dim er As Integer = 0
        Dim proid As Integer
        If Information.IsDBNull(main.lc.GetValue("SELECT VorgangNr FROM FK_Auftrag WHERE SheetNr=" & appID, False)) = False Then Return CType(main.lc.GetValue("SELECT VorgangNr FROM FK_Auftrag WHERE SheetNr=" & appID), Integer)

        ' The number is drawn before the Neu label, so retries keep the same szVorgangNr and only
        ' recompute the row id.
        Dim NewNr As Integer = CInt(main.lc.NumberRegionNextValue("Vorg", True))
Neu:
        Dim aBuilderproc As New LexCommandBuilder
        aBuilderproc.AddParameter("szUserCreated", "ZalleNor", SADbType.VarChar)
        aBuilderproc.AddParameter("szVorgangNr", NewNr, SADbType.VarChar)
        aBuilderproc.AddParameter("lUrbeleg", appID, SADbType.VarChar)
        aBuilderproc.AddParameter("lUrbelegKennung", appType, SADbType.Integer)
        aBuilderproc.AddParameter("dftUrbeleg_Rabatt", 0, SADbType.Double)
        aBuilderproc.AddParameter("lUrbeleg_rabatt_direkt", 0, SADbType.Integer)
        Try
            ' If reading the maximum throws, the id falls back to 1.
            proid = main.lc.GetMax("FK_Vorgang", "lID") + 1
        Catch
            proid = 1
        End Try
        aBuilderproc.AddParameter("lID", proid, SADbType.Integer)
        Dim aInComproc As SACommand = aBuilderproc.InsertCommand("FK_Vorgang")
        Try
            main.lc.ExecuteNonQuery(aInComproc)
        Catch ex As Exception
            If er < 1000 Then
                er = er + 1
                GoTo Neu
            Else
                RaiseEvent Message("Error 1223, Vorgang erstellen " & ex.Message, "", frmMain.LogIcons.Error)
                main.er = True
            End If
        End Try
        ' Runs even after the retries are exhausted, storing the last id that was tried.
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET VorgangNr='" & proid & "' WHERE SheetNr=" & appID)
        Return proid
    End Function

    ''' <summary>
    ''' Insertion sort of lines by the trimmed fifth pipe field (index 4), compared as strings, with
    ''' the result joined by newlines. A line whose key is missing or empty is appended. A line with
    ''' a key goes before the first output line whose key is greater or that does not start with "|
    ''' ". For example, with "B" already in output, a line with key "A" is inserted before it.
    ''' </summary>
    Private Function SorteBay(ByVal src As String()) As String
        Dim output As New ArrayList
        Dim r As String
        Dim FoundA As Boolean = False
        Dim arr As String
        Dim arr2 As String
        For Each r In src
            FoundA = False
            Try
                arr = (Split(r, "|")(4).Trim())
            Catch ex As Exception
                arr = ""
            End Try

            ' The bound includes output.Count, so the last pass reads past the list and lands in
            ' the catch. Whether the line is inserted there or added after the loop, it ends up
            ' last; with an empty output it goes in at index 0.
            For x As Integer = 0 To output.Count
                Try
                    arr2 = (Split(output(x), "|")(4).Trim())
                    If Not String.IsNullOrEmpty(arr) AndAlso (arr2 > arr Or output(x).ToString.StartsWith("| ") = False) Then
                        output.Insert(x, r)
                        FoundA = True
                        Exit For
                    End If
                Catch ex2 As Exception
                    If String.IsNullOrEmpty(arr2) = True AndAlso Not String.IsNullOrEmpty(arr) = True Then
                        output.Insert(x, r)
                        FoundA = True
                        Exit For
                    End If
                End Try

            Next

            If FoundA = False Then
                output.Add(r)
            End If
        Next
        Return String.Join(vbNewLine, output.ToArray)
    End Function


End Class
