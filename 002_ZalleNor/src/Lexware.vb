' Copies an existing Lexware order one-to-one into a follow-up document, checks stock before
' positions are taken over, and keeps referenced delivery types present in the database.
' ReadConfig loads company and FK_Config switches into shared flags, and enoughStockqty and
' Weiterfuehren1zu1LSRG both reload them before use. Weiterfuehren1zu1LSRG finds the undelivered
' source order and has DuplicateAuftrag create the target header. It then copies each position,
' books delivered quantities back on the source, and closes the source order and the new document.
' Progress and errors are reported through the Message event, and some failures also appear as
' message boxes.
Imports Sap.Data.SQLAnywhere

Partial Public Class Lexware
    ''' <summary>
    ''' These flags are set only by ReadConfig and are Shared, so a refresh triggered from any
    ''' instance changes them for all instances.
    ''' </summary>
    Public Shared ConfigItemReservation As Boolean
    Public Shared ConfigStockItemOnBill As Boolean
    Public Shared ConfigStockItemOnBillDirect As Boolean
    Public Shared ConfigStockItemNegativ As Boolean
    Public Shared ConfigUseNetto As Boolean
    Public Shared ConfigBauleistung As Boolean
    Public Shared ConfigEGLeistung As Boolean
    Public Shared ConfigStockItemDirektrechnung As Boolean
    Public Shared ConfigStockItemDirekteingangsrechnung As Boolean
    Public Shared ConfigStaffelpreise As Boolean
    Public Shared ConfigUseOSS As Boolean
    ''' <summary>
    ''' Weiterfuehren1zu1LSRG reports progress and failures through this event instead of throwing.
    ''' If no handler is attached, RaiseEvent does nothing and those messages are lost.
    ''' </summary>
    Public Event Message As MessageEventHandler
    ''' <summary>
    ''' Makes sure a delivery-type text exists in FK_Lieferart and returns the argument unchanged,
    ''' whether a row was inserted, already existed or failed to insert.
    ''' </summary>
    Private ReadOnly Property GetLieferart(ByVal Lieferart As String) As String
        Get
            'Methode: Einfügen, wenn neu
            If lc.CheckExistance("SELECT * FROM FK_Lieferart WHERE Text='" & Replace(Lieferart, "'", "''") & "'") = False Then
                Dim SaveCommand = New ZalleNor.LexCommandBuilder
                ' The new number is the current maximum plus one, so a table whose highest
                ' LieferartNr is 7 gets 8.
                SaveCommand.AddParameter("LieferartNr", lc.GetMax("FK_Lieferart", "LieferartNr") + 1, SADbType.Integer)
                SaveCommand.AddParameter("Text", Lieferart, SADbType.VarChar)
                Dim DbCommand = SaveCommand.InsertCommand("FK_Lieferart")
                Try
                    lc.ExecuteNonQuery(DbCommand)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Fehler Datenbankoperation Lieferart", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            Return Lieferart
        End Get
    End Property

    ''' <summary>
    ''' Each flag is true only when the queried column equals 1, except for the two cases commented
    ''' below; the company values come from the FK_Firma row with lID_Firma=1.
    ''' </summary>
    Public Shared Sub ReadConfig()
        ConfigUseOSS = IIf(lc.GetValue("SELECT bOneStopShopVerwenden FROM FK_Firma WHERE lID_Firma=1") = 1, True, False)
        ' This result is not compared with 1, so IIf's Boolean conversion treats any nonzero value
        ' as true.
        ConfigStaffelpreise = IIf(lc.GetValue("SELECT bStaffelpreise FROM FK_Firma WHERE lID_Firma=1"), True, False)
        ConfigItemReservation = IIf(lc.GetValue("SELECT lState FROM FK_Config WHERE szName='fArtikelReservierung'") = 1, True, False)
        ConfigStockItemOnBill = IIf(lc.GetValue("SELECT bLagerbuchungBeiRE FROM FK_Firma WHERE lID_Firma=1") = 1, True, False)
        ConfigStockItemOnBillDirect = IIf(lc.GetValue("SELECT lState FROM FK_Config WHERE szName = 'fLBbeiDirektrechnung'") = 1, True, False)
        ConfigStockItemNegativ = IIf(lc.GetValue("SELECT bNegativerBestandZul FROM FK_Firma WHERE lID_Firma=1") = 1, True, False)
        ' This flag is inverted: netto pricing is on when bBrutto is 0.
        ConfigUseNetto = IIf(lc.GetValue("SELECT bBrutto FROM FK_Firma WHERE lID_Firma=1") = 0, True, False)
        ConfigBauleistung = IIf(lc.GetValue("SELECT lState FROM FK_Config WHERE szName = 'fBauleistung'") = 1, True, False)
        ConfigEGLeistung = IIf(lc.GetValue("SELECT lState FROM FK_Config WHERE szName = 'fEGleistung'") = 1, True, False)
        ConfigStockItemDirektrechnung = IIf(lc.GetValue("SELECT lState FROM FK_Config WHERE szName = 'fLBbeiDirektrechnung'") = 1, True, False)
        ConfigStockItemDirekteingangsrechnung = IIf(lc.GetValue("SELECT lState FROM FK_Config WHERE szName = 'fLBbeiEingangsrechnung'") = 1, True, False)
    End Sub
    ''' <summary>
    ''' Decides whether itemqty may be taken from stock for the current profile. Types 0 to 3 are
    ''' checked, types 4 to 7 always pass, and any other type matches no Case, so the function
    ''' returns False, the Boolean default.
    ''' </summary>
    Public Function enoughStockqty(ByVal itemno As String, itemqty As Double, charge As String) As Boolean
        ' The settings are reloaded on every call so a change in Lexware takes effect without
        ' restarting.
        ReadConfig()
        Select Case selectedProfile.Auftragstyp
            Case 0 To 3
                If String.IsNullOrEmpty(charge) Then
                    ' Allowing negative stock skips the stock check only when no charge is given;
                    ' the charge branch below ignores this flag.
                    If ConfigStockItemNegativ = True Then
                        Return True
                    Else
                        If itemqty = 0 Then
                            Return True
                        End If
                        ' Only articles with stock keeping enabled (bStatus_lager = 1) are
                        ' compared against stock, and all others pass.
                        If lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & Replace(itemno, "'", "''") & "'") = 1 Then
                            ' The comparison is strict, so with 5 in stock a request for 5 passes
                            ' and a request for 6 fails.
                            If itemqty > GetLagerbestand(itemno, "ArtikelNr", 1) Then
                                Return False
                            End If
                            Return True
                        Else
                            Return True
                        End If
                    End If
                Else
                    If itemqty = 0 Then
                        Return True
                    Else
                        If lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & Replace(itemno, "'", "''") & "'") = 1 Then
                            ' With a charge, the limit is the free quantity of that single
                            ' FK_SerienNr row for the article, not the total stock.
                            If itemqty > lc.GetValue("SELECT dftMengeFrei FROM FK_SerienNr WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(itemno, "'", "''") & "') AND szSerienNr = '" & Replace(charge, "'", "''") & "'") Then
                                Return False
                            End If
                            Return True
                        Else
                            Return True
                        End If
                    End If
                End If
            Case 4 To 7
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Returns the number of the created document, or "0" when the source order was not found or no
    ''' positive number came back. When newitemsqty is given, only the available quantities per
    ''' article are taken over and the source may stay open.
    ''' </summary>
    Public Function Weiterfuehren1zu1LSRG(ByVal AuftragFrom As String, ByVal typeFrom As Type, ByVal type As Type, ByVal close As Boolean, ByVal dgv As DataGridView, Optional ByVal newitemsqty As Microsoft.VisualBasic.Collection = Nothing) As String
        ReadConfig()
        Dim whereclause As String
        Dim curAuftragTo As String
        Dim mycheck As DataRow
        Dim IsCollection As Boolean
        ' The caller's close argument is overwritten here and depends only on whether newitemsqty
        ' was supplied.
        If newitemsqty Is Nothing Then
            IsCollection = False
            close = True
        Else
            IsCollection = True
            close = False
        End If
        whereclause = ""
        curAuftragTo = "0"
        ' Profiles 0 and 4 identify the source by AuftragsNr, profiles 1 and 5 by BestellNr, and
        ' only orders not yet marked delivered are found.
        Select Case selectedProfile.Auftragstyp
            Case 0, 4 'Auftrag und Rechnung (Standard) / Direkte Einkaufsrechnung, ohne Bestellung
                whereclause = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & typeFrom & "' AND bStatus_geliefert = 0 AND AuftragsNr = '" & Replace(AuftragFrom, "'", "''") & "'"
            Case 1, 5 'Bestellung und Warenein- bzw. ausgang / Anfrage und Rechnung
                whereclause = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & typeFrom & "' AND bStatus_geliefert = 0 AND BestellNr = '" & Replace(AuftragFrom, "'", "''") & "'"
        End Select
        mycheck = lc.GetRow(whereclause)
        If mycheck IsNot Nothing Then
            ' DuplicateAuftrag creates the target header from the source row, and its return value
            ' is used as the new document number from here on.
            curAuftragTo = DuplicateAuftrag(FixRow(mycheck), type, Nothing)
        Else
            ' curAuftragTo stays "0", so the check below fails and the method returns "0".
            RaiseEvent Message("Auftrag '" & AuftragFrom & "' existiert nicht oder wurde schon weitergeführt", "", frmMain.LogIcons.Error)
        End If
        If Not String.IsNullOrEmpty(curAuftragTo) AndAlso CDbl(curAuftragTo) > 0 Then
            Dim resultTable As DataTable
            Select Case selectedProfile.Auftragstyp
                Case 0 'Auftrag und Rechnung (Standard)
                    whereclause = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & typeFrom & "' AND AuftragsNr = '" & Replace(AuftragFrom, "'", "''") & "' ORDER BY LfdNr"
                Case 1 'Bestellung und Warenein- bzw. ausgang (meist wird die Ausgangsrechnung direkt gebucht)
                    ' Positions belong to the AuftragsNr, so the number is taken from the source
                    ' order found above.
                    whereclause = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & typeFrom & "' AND AuftragsNr = '" & Replace(mycheck("AuftragsNr").ToString, "'", "''") & "' ORDER BY LfdNr"
                Case 4 'Direkte Einkaufsrechnung, ohne Bestellung (keine Bestellung und kein Wareneingang)
                    ' For profiles 0 and 4, AuftragFrom already is the AuftragsNr, so it can be
                    ' used directly.
                    whereclause = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & typeFrom & "' AND AuftragsNr = '" & Replace(AuftragFrom, "'", "''") & "' ORDER BY LfdNr"
                Case 5 'Anfrage und Rechnung
                    whereclause = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & typeFrom & "' AND AuftragsNr = '" & Replace(mycheck("AuftragsNr").ToString, "'", "''") & "' ORDER BY LfdNr"
            End Select
            resultTable = lc.GetTable(whereclause)
            Dim posRow As DataRow
            For Each posRow In resultTable.Rows
                posRow = FixRow(posRow)
                Select Case selectedProfile.Auftragstyp
                    Case 0 'Auftrag und Rechnung (Standard)
                        whereclause = "SELECT Artikel_Menge-Saldo_Menge_geliefert FROM FK_AuftragPos WHERE LNr = '" & posRow("LNr") & "'"
                    Case 1 'Bestellung und Warenein- bzw. ausgang (meist wird die Ausgangsrechnung direkt gebucht)
                        whereclause = "SELECT Artikel_Menge-Saldo_Menge_geliefert FROM FK_AuftragPos WHERE LNr = '" & posRow("LNr") & "'"
                    Case 4 'Direkte Einkaufsrechnung, ohne Bestellung (keine Bestellung und kein Wareneingang)
                        whereclause = "SELECT Artikel_Menge-Saldo_Menge_geliefert FROM FK_AuftragPos WHERE LNr = '" & posRow("LNr") & "'"
                    Case 5 'Anfrage und Rechnung
                        whereclause = "SELECT Artikel_Menge-Saldo_Menge_geliefert FROM FK_AuftragPos WHERE LNr = '" & posRow("LNr") & "'"
                End Select
                If String.IsNullOrEmpty(posRow("ArtikelNr")) Then
                    whereclause = "SELECT SUM(Artikel_Menge-Saldo_Menge_geliefert) FROM FK_AuftragPos WHERE LNr = '" & posRow("LNr") & "'"
                End If
                ' Only PosTyp 0 positions carry quantities that are limited by availability and
                ' booked back on the source.
                If posRow("PosTyp") = 0 Then
                    If DuplicateItems1zu1LSRG(posRow, curAuftragTo, type, MengeVerfügbar(posRow("ArtikelNr"), posRow("Artikel_Menge"), newitemsqty), "", posRow("Artikel_Menge")) = False Then
                        RaiseEvent Message("Fehler beim Anlegen von Position " & posRow("Artikel_Bezeichnung"), "", frmMain.LogIcons.Error)
                        ' Stopping here leaves the new document with the positions copied so far
                        ' and skips the closing steps of the source and the new document.
                        Return curAuftragTo
                    End If
                    ' MengeVerfügbar is evaluated again, and the copied quantity and the booked
                    ' quantity match only if both calls return the same value. The decimal comma
                    ' is swapped for a dot so the SQL literal parses, for example 2,5 becomes
                    ' '2.5'.
                    lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Saldo_Menge_geliefert = Saldo_Menge_geliefert + '" & Replace(MengeVerfügbar(posRow("ArtikelNr"), posRow("Artikel_Menge"), newitemsqty).ToString, ",", ".") & "' WHERE lNr = '" & posRow("lNr") & "'")
                    ' In collection mode the backlog mark is cleared only within the negative
                    ' tolerance. For example, with Artikel_Menge 100 and erlaubte_Abweichung_neg 5
                    ' the threshold is 95, so 96 delivered clears the mark and 90 keeps it.
                    If Not IsCollection Or selectedProfile.AB_immer_abschließen Then
                        lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE LNr = '" & posRow("lNr") & "'")
                    Else
                        lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE Saldo_Menge_geliefert >= ( Artikel_Menge - ( Artikel_Menge * " & Replace((selectedProfile.erlaubte_Abweichung_neg / 100).ToString, ",", ".") & " )) AND LNr = '" & posRow("lNr") & "'")
                    End If
                Else
                    ' Other position types are copied with their full quantity and do not change
                    ' the delivered balance.
                    If DuplicateItems1zu1LSRG(posRow, curAuftragTo, type, posRow("Artikel_Menge"), "", posRow("Artikel_Menge")) = False Then
                        RaiseEvent Message("Fehler beim Anlegen von Position " & posRow("Artikel_Bezeichnung"), "", frmMain.LogIcons.Error)
                        Return curAuftragTo
                    End If
                End If
            Next
            whereclause = "SELECT COUNT (*) FROM FK_AuftragPos WHERE tsLieferRueckstand IS NULL AND AuftragsNr = '" & mycheck("AuftragsNr") & "' AND AuftragsKennung = '" & mycheck("AuftragsKennung") & "' AND PosTyp = 0"
            ' For these source kinds the order closes once no article position still has a backlog
            ' mark.
            Select Case mycheck("AuftragsKennung")
                Case 0, 1, 2, 3, 4, 8
                    If lc.GetValue("SELECT COUNT (*) FROM FK_AuftragPos WHERE tsLieferRueckstand IS NOT NULL AND AuftragsNr = '" & mycheck("AuftragsNr") & "' AND AuftragsKennung = '" & mycheck("AuftragsKennung") & "' AND PosTyp = 0") = 0 Then
                        whereclause = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & mycheck("SheetNr") & "'"
                        RaiseEvent Message("Auftrag " & mycheck("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                        lc.ExecuteNonQuery(whereclause)
                    End If
                Case 5, 15, 16
                    ' Outside collection mode these source kinds are closed unconditionally.
                    If IsCollection = False Then
                        whereclause = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & mycheck("SheetNr") & "'"
                        RaiseEvent Message("Auftrag " & mycheck("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                        lc.ExecuteNonQuery(whereclause)
                    Else
                        ' The remaining quantities are filtered in memory with DataTable.Select,
                        ' and the order closes only if no article position still has a positive
                        ' remainder.
                        If lc.GetTable("SELECT Artikel_Menge - Saldo_Menge_geliefert AS Restmenge FROM FK_AuftragPos WHERE AuftragsNr = '" & mycheck("AuftragsNr") & "' AND AuftragsKennung = '" & mycheck("AuftragsKennung") & "' AND PosTyp = 0").Select("Restmenge > 0").Count = 0 Then
                            whereclause = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & mycheck("SheetNr") & "'"
                            RaiseEvent Message("Auftrag " & mycheck("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                            lc.ExecuteNonQuery(whereclause)
                        Else
                            RaiseEvent Message("Auftrag " & mycheck("AuftragsNr") & " wurde nicht abgeschlossen, Restmenge vorhanden", "", frmMain.LogIcons.Success)
                        End If
                    End If
            End Select

            ' An error while closing the new document is shown to the user but not propagated, so
            ' the status update below and the return still happen.
            Try
                RaiseEvent Message(type.ToString & ": " & curAuftragTo & " wird abgeschlossen", "", frmMain.LogIcons.Info)
                CloseOrder(curAuftragTo, type)
            Catch ex As Exception
                MessageBox.Show("Fehler bei der Summenbildung des " & type.ToString & ": " & curAuftragTo & vbNewLine & "Auftrag in Lexware öffnen und neu speichern", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' For an invoice target, both status fields of the source's FK_Vorgang entry are set
            ' to 3.
            If type = Lexware.Type.RG Then
                lc.ExecuteNonQuery("UPDATE FK_Vorgang SET lStatusFakturiert = 3, lKV_Status = 3 WHERE lID = '" & mycheck("VorgangNr") & "'")
            End If
            Return curAuftragTo
        End If
        ' Reached when no source was found or DuplicateAuftrag gave no positive number.
        Return "0"
    End Function

End Class
