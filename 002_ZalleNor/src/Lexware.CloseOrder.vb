' Closes an order by writing per-VAT-rate totals for its positions into FK_PosSum (main positions)
' and FK_PosSumNeben (PosTyp 3 positions), then updating FK_Auftrag with totals partly read back
' from those two tables. The final update therefore has to run after both insert loops. The
' private helpers work on a Collection of IPluginLP.item and match each item to an article by
' passing its itemKey through GetArtikelNr, which resolves the key according to the profile's
' Artikelkennung. They share the database access in main.lc and the flags in main.selectedProfile,
' chiefly Pos_nicht_zusammenfassen and DirektimportAuftragstabelle, which decide whether equal
' quantities or summed quantities count.
Imports System.Net.Http.Headers
Imports System.Net.Http
Imports System.Web
Imports Newtonsoft.Json
Imports System.Runtime.Serialization.Json
Imports Sap.Data.SQLAnywhere

Partial Public Class Lexware


    ''' <summary>
    ''' Each distinct VAT rate of the order becomes one sum row, so the rows written here are what
    ''' the FK_Auftrag totals at the end add up. A database error on one insert is shown in a
    ''' message box and the loop goes on with the next rate.
    ''' </summary>
    Public Shared Sub CloseOrder(appNo As String, appType As Lexware.Type)
        Dim lcbuilder As LexCommandBuilder
        Dim commnd As SACommand
        Dim kontenr As Integer
        Dim steuerNr As Integer
        ' Quotes are doubled so appNo can sit inside the string-literal SQL below, while the
        ' parameterised insert still receives the raw appNo.
        Dim sqlAppNo As String = Replace(appNo, "'", "''")

        'Steuern nach Keys aus Auftragsposition
        Dim konto As String
        ' The rate set comes only from PosTyp 0, 1 and 33. The sums below also include PosTyp 9,
        ' but only under a rate that occurs on one of those three types.
        Dim FKposTab As DataTable = main.lc.GetTable("SELECT DISTINCT(Summen_ust_proz) FROM FK_AuftragPos WHERE (PosTyp=0 OR PosTyp=1 OR PosTyp=33) AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung=" & appType)

        For Each Steuern As DataRow In FKposTab.Rows

            'Steuerkonto zum Steuersatz suchen
            konto = main.lc.GetValue("SELECT DISTINCT(ErloesKonto) FROM  FK_AuftragPos WHERE (PosTyp=0 OR PosTyp=1 OR PosTyp=33) AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "' AND Summen_ust_proz = '" & Steuern("Summen_ust_proz").ToString.Replace(",", ".") & "'")
            ' Only tax-automation entries already valid now qualify, and the descending order puts
            ' the most recently valid one for the revenue account first.
            steuerNr = main.lc.GetValue("SELECT lSteuer FROM BH_STEUERAUTOMATIK WHERE lKonto = '" & Replace(konto, "'", "''") & "' AND datGueltigAb <= '" & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & "' ORDER BY datGueltigAb DESC")
            ' The tax key found above is turned into the tax account number stored as UstKonto.
            kontenr = main.lc.GetValue("SELECT lKonto FROM BH_STEUERSCHLUESSEL WHERE lNr = " & steuerNr)
            'Eintragen der Steuern in FK_Possum
            lcbuilder = New LexCommandBuilder
            lcbuilder.AddParameter("AuftragsNr", appNo, SADbType.VarChar)
            lcbuilder.AddParameter("AuftragsKennung", appType, SADbType.Integer)
            lcbuilder.AddParameter("UstSatz", Steuern("Summen_ust_proz"), SADbType.Double)
            lcbuilder.AddParameter("UstKonto", kontenr, SADbType.Integer)
            ' The three sums share one filter (rate plus PosTyp 0, 1, 9 or 33) and use the
            ' nach_Aufrab columns, unlike the FK_Auftrag totals further down.
            lcbuilder.AddParameter("UstSumme", main.lc.GetValue("SELECT SUM(Summen_ust_nach_Aufrab) FROM FK_AuftragPOS WHERE (PosTyp=0 OR PosTyp=1 OR PosTyp=9 OR PosTyp=33) AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "' AND Summen_ust_proz = '" & Steuern("Summen_ust_proz").ToString.Replace(",", ".") & "'"), SADbType.Double)
            lcbuilder.AddParameter("Summe_netto", main.lc.GetValue("SELECT SUM(Summen_netto_nach_Aufrab) FROM FK_AuftragPOS WHERE (PosTyp=0 OR PosTyp=1 OR PosTyp=9 OR PosTyp=33) AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "' AND Summen_ust_proz = '" & Steuern("Summen_ust_proz").ToString.Replace(",", ".") & "'"), SADbType.Double)
            lcbuilder.AddParameter("Summe_brutto", main.lc.GetValue("SELECT SUM(Summen_brutto_nach_Aufrab) FROM FK_AuftragPOS WHERE (PosTyp=0 OR PosTyp=1 OR PosTyp=9 OR PosTyp=33) AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "' AND Summen_ust_proz = '" & Steuern("Summen_ust_proz").ToString.Replace(",", ".") & "'"), SADbType.Double)
            lcbuilder.AddParameter("System_created_user", main.selectedProfile.user, SADbType.VarChar)
            lcbuilder.AddParameter("System_updated_user", main.selectedProfile.user, SADbType.VarChar)
            ' Each insert adds a row and is never an update, so calling CloseOrder twice for the
            ' same order adds the rows again.
            commnd = lcbuilder.InsertCommand("FK_PosSum")
            Try
                main.lc.ExecuteNonQuery(commnd)
            Catch ex As LexCommException
                ' The error is only reported here. The loop continues, and FK_Auftrag is still
                ' updated from whatever rows exist.
                MessageBox.Show(ex.Message, "Error 1200", MessageBoxButtons.OK, MessageBoxIcon.Error)  'Error in SQL only possible when deleting of rows in FK_PosSUm not working
            End Try
        Next

        'Steuern nach Keys aus Auftragsposition (Nebenartikel)
        FKposTab = main.lc.GetTable("SELECT DISTINCT(Summen_ust_proz) FROM FK_AuftragPos WHERE PosTyp=3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung=" & appType)

        ' Same steps as the first loop, restricted to PosTyp 3 for both the rate set and the sums,
        ' and written to FK_PosSumNeben.
        For Each Steuern As DataRow In FKposTab.Rows

            'Steuerkonto zum Steuersatz suchen
            konto = main.lc.GetValue("SELECT DISTINCT(ErloesKonto) FROM  FK_AuftragPos WHERE PosTyp=3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "' AND Summen_ust_proz = '" & Steuern("Summen_ust_proz").ToString.Replace(",", ".") & "'")
            ' The tax account lookup here works exactly like the one for main positions.
            steuerNr = main.lc.GetValue("SELECT lSteuer FROM BH_STEUERAUTOMATIK WHERE lKonto = '" & Replace(konto, "'", "''") & "' AND datGueltigAb <= '" & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & "' ORDER BY datGueltigAb DESC")
            kontenr = main.lc.GetValue("SELECT lKonto FROM BH_STEUERSCHLUESSEL WHERE lNr = " & steuerNr)
            'Eintragen der Steuern in FK_Possum
            lcbuilder = New LexCommandBuilder
            lcbuilder.AddParameter("AuftragsNr", appNo, SADbType.VarChar)
            lcbuilder.AddParameter("AuftragsKennung", appType, SADbType.Integer)
            lcbuilder.AddParameter("UstSatz", Steuern("Summen_ust_proz"), SADbType.Double)
            lcbuilder.AddParameter("UstKonto", kontenr, SADbType.Integer)
            lcbuilder.AddParameter("UstSumme", main.lc.GetValue("SELECT SUM(Summen_ust_nach_Aufrab) FROM FK_AuftragPOS WHERE PosTyp=3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "' AND Summen_ust_proz = '" & Steuern("Summen_ust_proz").ToString.Replace(",", ".") & "'"), SADbType.Double)
            lcbuilder.AddParameter("Summe_netto", main.lc.GetValue("SELECT SUM(Summen_netto_nach_Aufrab) FROM FK_AuftragPOS WHERE PosTyp=3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "' AND Summen_ust_proz = '" & Steuern("Summen_ust_proz").ToString.Replace(",", ".") & "'"), SADbType.Double)
            lcbuilder.AddParameter("Summe_brutto", main.lc.GetValue("SELECT SUM(Summen_brutto_nach_Aufrab) FROM FK_AuftragPOS WHERE PosTyp=3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "' AND Summen_ust_proz = '" & Steuern("Summen_ust_proz").ToString.Replace(",", ".") & "'"), SADbType.Double)
            lcbuilder.AddParameter("System_created_user", main.selectedProfile.user, SADbType.VarChar)
            lcbuilder.AddParameter("System_updated_user", main.selectedProfile.user, SADbType.VarChar)
            ' PosTyp 3 rows go to their own table so that the FK_Auftrag update can add both
            ' tables together.
            commnd = lcbuilder.InsertCommand("FK_PosSumNeben")
            Try
                main.lc.ExecuteNonQuery(commnd)
            Catch ex As LexCommException
                ' The code differs from the main-position loop (1201 rather than 1200) so the two
                ' failures can be told apart.
                MessageBox.Show(ex.Message, "Error 1201", MessageBoxButtons.OK, MessageBoxIcon.Error)  'Error in SQL only possible when deleting of rows in FK_PosSUm not working
            End Try

        Next

        'insert values into FK_Auftrag
        lcbuilder = New LexCommandBuilder
        ' The haupt totals take every PosTyp other than 3, from the plain Summen columns. This is
        ' a wider set than the 0, 1, 9 and 33 used for FK_PosSum.
        lcbuilder.AddParameter("Summen_netto_haupt", main.lc.GetValue("SELECT SUM(Summen_netto) FROM FK_AuftragPos WHERE PosTyp <> 3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'"), SADbType.Double)
        lcbuilder.AddParameter("Summen_brutto_haupt", main.lc.GetValue("SELECT SUM(Summen_brutto) FROM FK_AuftragPos WHERE PosTyp <> 3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'"), SADbType.Double)
        lcbuilder.AddParameter("Summen_netto_neben", main.lc.GetValue("SELECT SUM(Summen_netto) FROM FK_AuftragPos WHERE PosTyp = 3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'"), SADbType.Double)
        lcbuilder.AddParameter("Summen_brutto_neben", main.lc.GetValue("SELECT SUM(Summen_brutto) FROM FK_AuftragPos WHERE PosTyp = 3 AND AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'"), SADbType.Double)
        ' The total VAT is the sum of UstSumme over both sum tables, so it reflects the rows
        ' inserted by the two loops above.
        lcbuilder.AddParameter("Summen_ust_gesamt", main.lc.GetValue("SELECT SUM(UstSumme) FROM FK_PosSumNeben WHERE AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'") + main.lc.GetValue("SELECT SUM(UstSumme) FROM FK_PosSum WHERE AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'"), SADbType.Double)
        ' Summen_abschlag_forderung and Summen_gesamt below both receive the same gross total of
        ' the two sum tables.
        lcbuilder.AddParameter("Summen_abschlag_forderung", main.lc.GetValue("SELECT SUM(Summe_brutto) FROM FK_PosSumNeben WHERE AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'") + main.lc.GetValue("SELECT SUM(Summe_brutto) FROM FK_PosSum WHERE AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'"), SADbType.Double)
        lcbuilder.AddParameter("Summen_gesamt", main.lc.GetValue("SELECT SUM(Summe_brutto) FROM FK_PosSumNeben WHERE AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'") + main.lc.GetValue("SELECT SUM(Summe_brutto) FROM FK_PosSum WHERE AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'"), SADbType.Double)
        ' The gross-profit and cost fields are written with fixed values rather than computed
        ' ones.
        lcbuilder.AddParameter("Summen_roherloes", 0, SADbType.Double)
        lcbuilder.AddParameter("Summen_roherloesEK", 0, SADbType.Double)
        lcbuilder.AddParameter("Summen_roherloesVK", 0, SADbType.Double)
        lcbuilder.AddParameter("dftSummen_Selbstkosten", 0, SADbType.Double)
        lcbuilder.AddParameter("bSelbstkostenkomplett", -1, SADbType.Integer)
        ' The update is limited to the one order row matching both number and kind, with the
        ' quote-doubled number used in the condition.
        commnd = lcbuilder.UpdateCommand("FK_Auftrag", "AuftragsNr='" & sqlAppNo & "' AND AuftragsKennung = '" & appType & "'")

        Try
            main.lc.ExecuteNonQuery(commnd)
        Catch ex As LexCommException
            MessageBox.Show(ex.Message, "Error 1202", MessageBoxButtons.OK, MessageBoxIcon.Error)  'Error in SQL only possible when deleting of rows in FK_PosSUm not working
        End Try
    End Sub

    ''' <summary>
    ''' Subtracts Menge from the first item whose key resolves to ArtikelNr and whose charge is in
    ''' Chargen (an empty Chargen list accepts any charge). Returns a new collection with the items
    ''' whose quantity is not zero and that pass the same charge filter. Example: article A with qty
    ''' 5 and B with qty 2, remove 2 of A: the result holds A with 3 and B with 2. Removing 5 from a
    ''' qty of 2 leaves -3, which is kept because it is not zero.
    ''' </summary>
    Private Function RemoveItems(Items As Collection, ArtikelNr As String, Menge As Double, Chargen As List(Of String)) As Collection

        Dim addlist As New Collection
        Dim itemadded = False

        For Each item As IPluginLP.item In Items

            ' Only the first matching item is reduced, because itemadded blocks any later match.
            If itemadded = False And ArtikelNr = GetArtikelNr(item.itemKey) And (Chargen.Contains(item.ChargeneintragGet) Or Chargen.Count = 0) Then
                If main.selectedProfile.Pos_nicht_zusammenfassen And item.qty = Menge Then
                    item.qty = 0
                Else
                    item.qty = item.qty - Menge
                End If
                itemadded = True
            End If

            ' Items outside the charge filter are left out of the result even if they were never
            ' touched.
            If item.qty <> 0 And (Chargen.Contains(item.ChargeneintragGet) Or Chargen.Count = 0) Then
                addlist.Add(item)
            End If
        Next

        RemoveItems = addlist
    End Function

    ''' <summary>
    ''' Same subtraction as the overload above, without a charge filter, so every item with a
    ''' non-zero quantity is returned.
    ''' </summary>
    Private Function RemoveItems(Items As Collection, ArtikelNr As String, Menge As Double) As Collection

        Dim addlist As New Collection
        Dim itemadded = False
        For Each item As IPluginLP.item In Items
            If itemadded = False And ArtikelNr = GetArtikelNr(item.itemKey) Then

                If main.selectedProfile.Pos_nicht_zusammenfassen And item.qty = Menge Then
                    item.qty = 0
                Else
                    item.qty = item.qty - Menge
                End If

                itemadded = True
            End If

            If item.qty <> 0 Then addlist.Add(item)
        Next

        RemoveItems = addlist
    End Function

    Private Function itemExistinOrder(Items As Collection, ArtikelNr As String, Menge As Double) As Boolean

        'in case of the order is empty (costumer has no articles) the articlenr is not set
        Dim tmplst As New Collection
        Dim item As IPluginLP.item

        ' With this import type the check is skipped and every article counts as present.
        If main.selectedProfile.DatensammlerimportTyp = 3 Then Return True

        'set in case of more than one of the items with the same number is in the order the import isnt blocked
        For Each item In Items
            item.added = False
            tmplst.Add(item)
        Next
        Items = tmplst

        For i = 1 To Items.Count
            ' Collection indices start at 1.
            item = Items(i) 'noetig um pro item auf verfuegbarkeit zu prüfen

            If GetArtikelNr(item.itemKey) = ArtikelNr Then
                ' When positions are not merged and the article has an FK_SerienNr row with
                ' fChargenNr = 1, only an item with exactly the same quantity that is not already
                ' marked added counts as a match.
                If main.selectedProfile.Pos_nicht_zusammenfassen AndAlso main.lc.CheckExistance("SELECT fChargenNr FROM FK_SerienNr WHERE fChargenNr = 1 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "')") Then
                    If item.qty <> Menge Or item.added Then Continue For 'in diesem Fall richtige/gleiche Menge suchen
                    item.added = True
                    'Workaround um item anzupassen
                    Items.Remove(i)
                    Items.Add(item)
                    Return True 'gleicher Artikel mit gleicher Menge gefunden
                End If

                ' Without the exact-quantity rule, the first matching item decides the result:
                ' quantity zero means not present.
                If item.qty = 0 Then Return False

                Return True
            End If
        Next

        Return False
    End Function

    Private Function itemtextinOrder(Items As Collection, ArtikelNr As String) As String

        ' is the itemKey with it`s number is in the list the itemcall (onlinetext) of the item in the list is returned

        For Each item As IPluginLP.item In Items
            If GetArtikelNr(item.itemKey) = ArtikelNr Then
                ' The description of the first item with this article number is returned. An empty
                ' string means no item matched.
                Return item.description
            End If

        Next

        Return ""
    End Function

    ''' <summary>
    ''' Returns the first item with this article number. Only in the non-direct-import case, when
    ''' positions are not merged and the article has an fChargenNr = 1 row, must the quantity also
    ''' equal menge. If nothing matches, the function ends without Return and yields the default
    ''' value of the item type.
    ''' </summary>
    Private Function itemDat(Items As Collection, ArtikelNr As String, menge As Double) As IPluginLP.item

        'wird verwendet um beim ArtikelExists abzufragen ob die positon mehrfach in Auftrag vorhanden ist

        For Each item As IPluginLP.item In Items

            If main.selectedProfile.DirektimportAuftragstabelle Then  'gleiche Nr, vorher aber immer reine Menge prüfen?
                If ArtikelNr = GetArtikelNr(item.itemKey) Then
                    Return item
                End If
            Else
                If ArtikelNr = GetArtikelNr(item.itemKey) Then
                    ' The lookup query runs once for each item whose article number matches.
                    If main.selectedProfile.Pos_nicht_zusammenfassen AndAlso main.lc.CheckExistance("SELECT fChargenNr FROM FK_SerienNr WHERE fChargenNr = 1 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "')") Then
                        If menge <> item.qty Then Continue For 'in diesem Fall richtige/gleiche Menge suchen
                        Return item 'gleicher Artikel mit gleicher Menge gefunden
                    End If
                    'nicht zusammenfassen und menge = menge wohl richtig? also ordermerge in ArtikelExists durchfuehren
                    If main.selectedProfile.Pos_nicht_zusammenfassen Then
                        Return item  'gleicher Artikel vorhanden und Menge <> Menge in Auftrag vorhanden
                    End If
                    Return item

                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Example with two items of the same article, qty 3 and 4, and menge 4. Direct import sums
    ''' them to 7. With no merging and an fChargenNr = 1 article, it returns 4, the quantity of the
    ''' exactly matching item. With no merging otherwise, it returns 3, the first match. With
    ''' merging, it returns 7.
    ''' </summary>
    Private Function itemQty(Items As Collection, ArtikelNr As String, menge As Double) As Double

        'return amount of pposition in order by itemcall(key)

        itemQty = 0
        For Each item As IPluginLP.item In Items

            If main.selectedProfile.DirektimportAuftragstabelle Then  'gleiche Nr, vorher aber immer reine Menge prüfen?
                If ArtikelNr = GetArtikelNr(item.itemKey) Then
                    itemQty = itemQty + item.qty
                End If
            Else
                If ArtikelNr = GetArtikelNr(item.itemKey) Then
                    If main.selectedProfile.Pos_nicht_zusammenfassen AndAlso main.lc.CheckExistance("SELECT fChargenNr FROM FK_SerienNr WHERE fChargenNr = 1 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "')") Then
                        If menge <> item.qty Then Continue For 'in diesem Fall richtige/gleiche Menge suchen
                        Return item.qty 'gleicher Artikel mit gleicher Menge gefunden
                    End If
                    'nicht zusammenfassen und menge = menge wohl richtig? also ordermerge in ArtikelExists durchfuehren
                    If main.selectedProfile.Pos_nicht_zusammenfassen Then
                        ' At this point itemQty is still 0, because any earlier match would
                        ' already have returned, so this is the first match's quantity alone.
                        itemQty = itemQty + item.qty
                        Return itemQty
                    Else
                        ' With merging allowed, the quantities of all matching items add up.
                        itemQty = itemQty + item.qty
                    End If
                End If
            End If
        Next

        Return itemQty
    End Function

    ''' <summary>
    ''' Resolves a key to an article number. The profile's Artikelkennung chooses the column:
    ''' article number, barcode, one of szUserdefined1 to 6, or either barcode or number for 8; any
    ''' other value falls back to the article number. Every call queries the database, and the
    ''' helpers above call it once per item.
    ''' </summary>
    Private Function GetArtikelNr(key As String) As String
        Dim sqlKey As String = Replace(key, "'", "''")

        Select Case main.selectedProfile.Artikelkennung
            Case 0
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE ArtikelNr = '" & sqlKey & "'")
            Case 1
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & sqlKey & "')")
            Case 2
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined1 = '" & sqlKey & "'")
            Case 3
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined2 = '" & sqlKey & "'")
            Case 4
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined3 = '" & sqlKey & "'")
            Case 5
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined4 = '" & sqlKey & "'")
            Case 6
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined5 = '" & sqlKey & "'")
            Case 7
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined6 = '" & sqlKey & "'")
            Case 8
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & sqlKey & "') OR ArtikelNr = '" & sqlKey & "'")
            Case Else
                GetArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE ArtikelNr = '" & sqlKey & "'")
        End Select

        ' If the lookup finds nothing, the key itself is returned, so an unknown key still
        ' compares equal to an identical ArtikelNr.
        If String.IsNullOrEmpty(GetArtikelNr) Then GetArtikelNr = key

    End Function


End Class
