' Creates goods groups, reads sales prices, keeps warehouse-1 stock current and averages purchase
' prices, all as SQL against tables such as FK_Warengruppe, FK_Preis, FK_Preismatrix,
' FK_Lagerbestand and FK_ArtikelBezugsQ. The functions share class-level members: lc for every
' query, the Message event for log output, the er flag on failed inserts and ConfigStaffelpreise
' to switch quantity tiers on. Item and supplier numbers have each single quote doubled before
' they are embedded in the SQL text. Decimal numbers pass through ToString with any comma replaced
' by a dot, so the SQL gets a dot as the decimal separator.
Imports Sap.Data.SQLAnywhere

Partial Public Class Lexware




    ' Warengruppen automatisch anlegen
    Private Function CreateClassOfGoods(ByVal descr As String, ByVal shortdesc As String, ByVal tax As Double, ByVal parentID As Integer, Optional ByVal id As Integer = 0) As Integer
        ' Inserts one FK_Warengruppe row whose eight booking accounts depend on the tax rate and
        ' the firm's chart-of-accounts name, and returns the group number used, or -1 when no
        ' output-tax account exists for a non-standard rate.
        Dim command As New LexCommandBuilder
        Dim sqlcmd As SACommand
        ' Eight zeros are the default, so a chart name that matches no Case below is inserted with
        ' every account set to 0.
        Dim tmp() As String = Split("0 0 0 0 0 0 0 0", " ")
        Dim SKR As String

        ' The chart name is read only from firm 1; the Case labels below compare it by exact text.
        SKR = lc.GetValue("SELECT szKtoRahmen FROM LX_Firma WHERE lID_Firma=1")


        ' Rounding to two decimals lets a rate such as 19.0000001 still match Case 19. 7 and 5
        ' share one branch, 19 and 16 share another, and any other rate such as 10.7 goes to Case
        ' Else.
        Select Case Math.Round(tax, 2)
            Case 0
                Select Case SKR
                    Case "SKR-01", "DATEV SKR 01", "DATEV SKR-01"
                        ' Each string holds eight accounts by position, in the order they are
                        ' passed as the Kontierung parameters further down (index 0 to 7).
                        tmp = Split("8000 8000 8125 8337 3300 3200 3420 3110", " ")

                    Case "SKR-03", "DATEV SKR 03", "DATEV SKR-03"
                        tmp = Split("8200 8200 8125 8337 3200 3200 3420 0", " ")

                    Case "SKR-04", "DATEV SKR 04", "DATEV SKR-04"
                        tmp = Split("4200 4200 4125 4337 5200 5200 5425 0", " ")

                    Case "SKR-30 (Einzelhandel)"
                        tmp = Split("8000 8000 8460 0 3540 3599 3580 0", " ")

                End Select

            Case 7, 5
                Select Case SKR
                    Case "SKR-01", "DATEV SKR 01", "DATEV SKR-01"
                        tmp = Split("8540 8000 8405 8529 3540 3000 3580 3620", " ")
                    Case "SKR-03", "DATEV SKR 03", "DATEV SKR-03"
                        tmp = Split("8300 8200 8125 8337 3300 3200 3420 3110", " ")
                    Case "SKR-04", "DATEV SKR 04", "DATEV SKR-04"
                        tmp = Split("4300 4200 4125 4337 5400 5200 5425 5910", " ")
                    Case "SKR-30 (Einzelhandel)"
                        tmp = Split("8540 8000 8460 0 3540 3599 3580 0", " ")
                End Select

            Case 19, 16
                Select Case SKR
                    Case "SKR-01", "DATEV SKR 01", "DATEV SKR-01"
                        tmp = Split("8550 8000 8505 8529 3550 3000 3585 3630", " ")
                    Case "SKR-03", "DATEV SKR 03", "DATEV SKR-03"
                        tmp = Split("8400 8200 8125 8337 3400 3200 3425 3120", " ")
                    Case "SKR-04", "DATEV SKR 04", "DATEV SKR-04"
                        tmp = Split("4400 4200 4125 4337 5400 5200 5425 5920", " ")
                    Case "SKR-30 (Einzelhandel)"
                        tmp = Split("8550 8470 8380 0 3550 3599 3585 0", " ")
                End Select

            Case Else
                Select Case SKR
                    Case "SKR-01", "DATEV SKR 01", "DATEV SKR-01"
                        tmp = Split("8550 8000 8505 8529 3550 3000 3585 3630", " ")
                    Case "SKR-03", "DATEV SKR 03", "DATEV SKR-03"
                        tmp = Split("8400 8200 8125 8337 3400 3200 3425 3120", " ")
                    Case "SKR-04", "DATEV SKR 04", "DATEV SKR-04"
                        tmp = Split("4400 4200 4125 4337 5400 5200 5425 5920", " ")
                    Case "SKR-30 (Einzelhandel)"
                        tmp = Split("8550 8470 8380 0 3550 3599 3585 0", " ")
                End Select
                ' For non-standard rates, the output-tax key is the UST% entry whose percentage
                ' equals the rate. The comma-to-dot replacement turns "10,7" into "10.7" for the
                ' SQL text.
                Dim rahmen As Integer = lc.GetValue("SELECT lNr FROM BH_STEUERSCHLUESSEL WHERE  szKurz LIKE 'UST%' AND dftProzent= '" & CStr(tax).Replace(",", ".") & "'")
                ' Only tax automation rows already valid now are considered, with the newest
                ' validity date first. An empty result leaves UST at 0.
                Dim UST As Integer = lc.GetValue("SELECT lKonto FROM BH_STEUERAUTOMATIK WHERE lSteuer = '" & rahmen & "' AND datGueltigAb <= '" & Now().ToString("yyyy-MM-dd HH:mm:ss.fff") & "' ORDER BY datGueltigAb DESC")
                rahmen = lc.GetValue("SELECT lNr FROM BH_STEUERSCHLUESSEL WHERE  szKurz LIKE 'VST%' AND dftProzent= '" & CStr(tax).Replace(",", ".") & "'")
                ' Index 4 (domestic goods receipt) is replaced by the account found for the
                ' matching VST% input-tax key.
                tmp(4) = lc.GetValue("SELECT lKonto FROM BH_STEUERAUTOMATIK WHERE lSteuer = '" & rahmen & "' AND datGueltigAb <= '" & Now().ToString("yyyy-MM-dd HH:mm:ss.fff") & "' ORDER BY datGueltigAb DESC")

                ' Without an output-tax account the function leaves before anything is inserted,
                ' and no message box is shown.
                If UST = 0 Then
                    Return -1
                Else
                    tmp(0) = UST
                End If

        End Select


        command.AddParameter("Parent", parentID, SADbType.Integer)
        command.AddParameter("Bezeichnung", descr, SADbType.VarChar)
        ' The short description is cut to its first 20 characters and lowercased.
        command.AddParameter("Bezeichnung_kurz", LCase(Mid(shortdesc, 1, 20)), SADbType.VarChar)
        command.AddParameter("ArtikelRabattgrp", "", SADbType.VarChar)

        command.AddParameter("Kontierung_inland", tmp(0), SADbType.Integer)
        command.AddParameter("Kontierung_ausland", tmp(1), SADbType.Integer)
        command.AddParameter("Kontierung_EG_steuerfrei", tmp(2), SADbType.Integer)
        command.AddParameter("lKontierung_Bau", tmp(3), SADbType.Integer)
        command.AddParameter("lKontierungWE_inland", tmp(4), SADbType.Integer)
        command.AddParameter("lKontierungWE_ausland", tmp(5), SADbType.Integer)
        command.AddParameter("lKontierungWE_EG_steuerfrei", tmp(6), SADbType.Integer)
        command.AddParameter("lKontierungWE_Bau", tmp(7), SADbType.Integer)

        command.AddParameter("fKalkAutoUpdate", 1, SADbType.Integer)

        command.AddParameter("System_created", Now, SADbType.Date)
        command.AddParameter("System_created_user", "ZalleNor", SADbType.VarChar)
        command.AddParameter("System_updated", Now, SADbType.Date)
        command.AddParameter("System_updated_user", "ZalleNor", SADbType.VarChar)

        ' An id of 0 means the next free number, one above the current highest WarenGrpNr. For
        ' example, a maximum of 41 gives 42.
        If id = 0 Then id = lc.GetMax("FK_Warengruppe", "WarenGrpNr") + 1
        command.AddParameter("WarenGrpNr", id, SADbType.Integer)

        sqlcmd = command.InsertCommand("FK_Warengruppe")
        ' A failed insert is logged through Message and sets er. The id is still returned and the
        ' message box below is still shown.
        Try
            lc.ExecuteNonQuery(sqlcmd)
            RaiseEvent Message("neue Warengruppe hinzugefügt", "", frmMain.LogIcons.Success)

        Catch ex As Exception
            RaiseEvent Message("Error 1215, Anlegen der Warengruppe " & descr & " fehlgeschlagen", "", frmMain.LogIcons.Error)
            er = True
        End Try

        MessageBox.Show("Bitte überprüfen Sie die Konten der Warengruppe: " & descr, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Return id
    End Function


    ''' <summary>
    ''' Returns the customer-specific sales price from FK_Preis, choosing the price column by
    ''' quantity tier and dividing by the item's price factor.
    ''' </summary>
    Private Function GetFK_Preis(ByVal ItemNo As String, ByVal Quantity As Double, ByVal client As Integer) As Double

        Dim column As String

        Dim SQLQuery As String

        Dim ItemNoSql As String = Replace(ItemNo, "'", "''")

        ' Ermitteln des Preises entsprechend der Konfigurationsoption "staffelpreise" falls zutreffend

        Dim quant_nr As Integer

        If ConfigStaffelpreise Then
            ' With tiers on, this picks the tier with the largest Menge not above the absolute
            ' quantity, so a return of -20 is priced like 20. For example, with tiers at 0, 10 and
            ' 50, a quantity of 20 selects the tier at 10.
            quant_nr = lc.GetValue("SELECT MengenNr FROM FK_Menge WHERE ArtikelNr = '" & ItemNoSql & "' AND Menge > -1 AND Menge <= " & Math.Abs(Quantity).ToString.Replace(",", ".") & " ORDER BY Menge DESC")
        Else
            ' Without tiers, only the base row with Menge 0 is used.
            quant_nr = lc.GetValue("SELECT MengenNr FROM FK_Menge WHERE ArtikelNr = '" & ItemNoSql & "' AND Menge = 0") ' Preis ohne Staffel
        End If

        ' lMengenNr -> column 
        Select Case quant_nr
            ' MengenNr 1 to 4 map to the base and three tier columns. Any other value, including 0
            ' when no row matched, falls back to dftVK.
            Case 1
                column = "dftVK"
            Case 2
                column = "dftStaffelVK1"
            Case 3
                column = "dftStaffelVK2"
            Case 4
                column = "dftStaffelVK3"
            Case Else
                column = "dftVK"
        End Select

        SQLQuery = "SELECT " & column & "  FROM FK_Preis WHERE lKundenID = " & client & " AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & ItemNoSql & "')"
        SQLQuery = "SELECT Vk_Preisfaktor FROM FK_Artikel WHERE ArtikelNr = '" & ItemNoSql & "'"

        Dim fact As Double = lc.GetValue("SELECT Vk_Preisfaktor FROM FK_Artikel WHERE ArtikelNr = '" & ItemNoSql & "'")
        ' The price is per factor units, so it is divided by the factor, and a factor of 0 counts
        ' as 1. For example, a price of 12 with a factor of 100 returns 0.12.
        Return lc.GetValue("SELECT " & column & "  FROM FK_Preis WHERE lKundenID = " & client & " AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & ItemNoSql & "')") / IIf(fact = 0, 1, fact)

    End Function

    ''' <summary>
    ''' Returns the sales price from the price matrix for an item, quantity tier and price group,
    ''' divided by the item's price factor.
    ''' </summary>
    Private Function GetFK_PreisMatrix(ByVal ItemNo As String, ByVal Quantity As Double, ByVal client As Integer, Optional ByVal Preisgruppe As Integer = 0) As Double


        ' Ermitteln des Preises entsprechend der Konfigurationsoption "staffelpreise" falls zutreffend

        Dim quant_nr As Integer

        Dim ItemNoSql As String = Replace(ItemNo, "'", "''")

        ' Tiers apply only when the item has bMengenstaffel = 1 and ConfigStaffelpreise is on.
        ' Otherwise tier 1 is used.
        If lc.GetValue("SELECT bMengenstaffel FROM FK_Artikel WHERE ArtikelNr = '" & ItemNoSql & "'") = 1 And ConfigStaffelpreise Then
            ' This takes the highest tier number among rows with Menge not -1 and not above the
            ' absolute quantity.
            quant_nr = lc.GetValue("SELECT MAX(MengenNr) FROM FK_Menge WHERE ArtikelNr = '" & ItemNoSql & "' AND Menge <>'-1' AND Menge <= " & Math.Abs(Quantity).ToString.Replace(",", "."))
        Else
            quant_nr = 1 ' Preis ohne Staffel
        End If

        If Preisgruppe = 0 Then
            ' Without an explicit price group, the customer's group is used, and group 1 when that
            ' is 0.
            Preisgruppe = lc.GetValue("SELECT Konditionen_PreisgrpNr FROM FK_Kunde WHERE SheetNr = " & client)

            If Preisgruppe = 0 Then Preisgruppe = 1
        End If


        Dim prc As Double = lc.GetValue("SELECT Vk_preis_eur FROM FK_Preismatrix WHERE ArtikelNr = '" & ItemNoSql & "' AND MengeNr = '" & quant_nr & "' AND PreisgrpNr = '" & Preisgruppe & "'")

        Dim fact As Double = lc.GetValue("SELECT Vk_Preisfaktor FROM FK_Artikel WHERE ArtikelNr = '" & ItemNoSql & "'")

        ' A factor of 0 counts as 1, as in GetFK_Preis.
        Return prc / IIf(fact = 0, 1, fact)

    End Function

    ''' <summary>
    ''' Adjusts the stock of an item in warehouse 1, first creating a zero-stock row when the item
    ''' has none there.
    ''' </summary>
    Private Sub UpdateLagerbestand2018(ByVal ArtikelNr As String, ByVal Menge As Double, ByVal appType As Type)

        Dim ArtikelNrSql As String = Replace(ArtikelNr, "'", "''")

        If lc.CheckExistance("SELECT * FROM FK_Lagerbestand WHERE lLagerId = 1 AND lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & ArtikelNrSql & "')") = False Then

            Dim command As New LexCommandBuilder

            ' The new row id is one above the current highest lId.
            command.AddParameter("lId", lc.GetMax("FK_LagerBestand", "lId") + 1, SADbType.Integer)
            command.AddParameter("lArtikelId", lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & ArtikelNrSql & "'"), SADbType.Integer)
            command.AddParameter("lLagerId", 1, SADbType.Integer)
            command.AddParameter("Bestand", 0, SADbType.Double)

            command.AddParameter("System_created", Now, SADbType.TimeStamp)
            command.AddParameter("System_created_user", "ZalleNor", SADbType.VarChar)
            command.AddParameter("System_updated", Now, SADbType.TimeStamp)
            command.AddParameter("System_updated_user", "ZalleNor", SADbType.VarChar)
            command.AddParameter("Menge_Bestellt", 0, SADbType.Double)

            Dim sqlcmd As SACommand = command.InsertCommand("FK_LagerBestand")
            Try
                lc.ExecuteNonQuery(sqlcmd)
                RaiseEvent Message("Lagerbestand für Artikelnummer " & ArtikelNr & " durchgeführt ", "", frmMain.LogIcons.Success)

            Catch ex As Exception
                RaiseEvent Message("Error 1223, Lagerbestand Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                er = True
            End Try


        End If


        Dim sql As String

        Select Case appType

            Case Type.WE

                ' Goods receipts (Type.WE) add the quantity. Replacing the comma gives, for
                ' example, "2.5" for 2,5.
                sql = "UPDATE FK_Lagerbestand SET System_updated_user = 'ZalleNor', Bestand = Bestand + " & Replace(Menge.ToString(), ",", ".") & " WHERE lLagerId = 1 AND lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & ArtikelNrSql & "')"
                lc.ExecuteNonQuery(sql)
            Case Else

                ' Every other type subtracts the quantity, so a negative Menge raises the stock
                ' instead.
                sql = "UPDATE FK_Lagerbestand SET System_updated_user = 'ZalleNor', Bestand = Bestand - " & Replace(Menge.ToString(), ",", ".") & " WHERE lLagerId = 1 AND lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & ArtikelNrSql & "')"
                lc.ExecuteNonQuery(sql)

        End Select


    End Sub

    ''' <summary>
    ''' Kalkuliert im Rahmen des Imports eines Artikels mit der Bezugsquelle den Rohgewinn.
    ''' </summary>
    ''' <param name="ArtNr">Artikelnummer</param>
    ''' <returns>Durschnitt des Rohgewinns</returns>
    Private Shared Function Rohgewinn(ByVal ArtNr As String, ByVal steuer_dezimal As Double) As Double

        ' Returns the mean net purchase price per unit over all supply-source rows of the item, or
        ' 0 when there are none.
        Dim tab As System.Data.DataTable
        Dim db As Double
        Dim SummeGewinn As Double

        Dim ArtNrSql As String = Replace(ArtNr, "'", "''")

        If lc.CheckExistance("SELECT * FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & ArtNrSql & "'") Then

            tab = lc.GetTable("SELECT * FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & ArtNrSql & "'")

            ' Rates given as percent are turned into fractions, for example 19 becomes 0.19.
            ' Values of 1 or less are kept as they are.
            If steuer_dezimal > 1 Then steuer_dezimal = Math.Round(steuer_dezimal / 100, 4)

            For Each row As DataRow In tab.Rows

                Dim LieferantenNrSql As String = Replace(Convert.ToString(row.Item("LieferantenNr")), "'", "''")

                ' For suppliers whose purchase conditions are gross, the tax is removed first. For
                ' example, 11.90 at 0.19 with factor 1 gives 10.00.
                If lc.GetValue("SELECT bKonditionen_EK_brutto FROM FK_Lieferant WHERE LieferantenNr ='" & LieferantenNrSql & "'") = 1 Then
                    SummeGewinn += (((row.Item("EK_preis_eur") / (1 + steuer_dezimal)) / IIf(row.Item("dftEK_Preisfaktor") = 0, 1, row.Item("dftEK_Preisfaktor"))))
                Else
                    ' Net prices are only divided by the price factor, and a factor of 0 counts as
                    ' 1.
                    SummeGewinn += (row.Item("EK_preis_eur") / IIf(row.Item("dftEK_Preisfaktor") = 0, 1, row.Item("dftEK_Preisfaktor")))
                End If

            Next

            ' The sum is divided by the number of rows. The guard against 0 only matters if the
            ' table comes back empty although the existence check succeeded.
            db = SummeGewinn / IIf(tab.Rows.Count = 0, 1, tab.Rows.Count)

            Return db


        Else

            Return 0

        End If

    End Function

End Class
