' Continues an open Lexware order into a new document of another type, copying its header and
' positions and then marking the source order as delivered once nothing remains outstanding. The
' source order is looked up by order number or by purchase order number, depending on the active
' profile's order type. Each position is copied through DuplicateItemsKomplett, and for article
' positions the copied quantity is also added to the source position's delivered balance. The
' outcome of those balance updates decides whether the source order is closed, and the new order
' is then finalised through CloseOrder.
Imports System.Net.WebRequestMethods
Imports System.Reflection.Emit
Imports LexCom.AKZ
Imports LexCom.OpenOrderData
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports Newtonsoft
Imports PageOrientation = PdfSharp.PageOrientation
Imports Renci.SshNet
Imports Microsoft.VisualBasic.FileIO
Imports System.Net.Mail
Imports Sap.Data.SQLAnywhere
Imports LexCom
Imports RestSharp
Imports Newtonsoft.Json.Linq
Imports RestSharp.Serialization.Json
Imports ZalleNor.Lexware
Imports s2industries.ZUGFeRD

Partial Public Class Lexware

    ''' <summary>
    ''' Returns the new order number, or "0" when the source order is missing or could not be
    ''' duplicated; returns early with the new number if a position fails to copy.
    ''' </summary>
    Public Function WeiterfuehrenKomplett(AuftragFrom As String, typeFrom As Lexware.Type, type As Lexware.Type, close As Boolean, dgv As DataGridView, Optional newitemsqty As Collection = Nothing) As String
        ReadConfig()
        Dim selectstr As String = ""
        Dim newAuftragNr As String = "0"
        Dim foundNewItems As Boolean
        ' The incoming close argument is overwritten here: it becomes True when no quantity
        ' collection is passed and False otherwise, and foundNewItems carries the same distinction
        ' into the closing logic further down.
        If newitemsqty Is Nothing Then
            foundNewItems = False
            close = True
        Else
            foundNewItems = True
            close = False
        End If


        Dim oldAuftrag As DataRow


        Select Case selectedProfile.Auftragstyp
            Case 0, 4 'select order
                ' Only orders not yet flagged as delivered match, so an order that was already
                ' continued is reported below as not existing; quotes in the number are doubled so
                ' the literal stays intact.
                selectstr = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & typeFrom & "' AND bStatus_geliefert = 0 AND AuftragsNr = '" & Replace(AuftragFrom, "'", "''") & "'"
            Case 1, 5 'select order
                selectstr = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & typeFrom & "' AND bStatus_geliefert = 0 AND BestellNr = '" & Replace(AuftragFrom, "'", "''") & "'"
        End Select
        oldAuftrag = lc.GetRow(selectstr)
        If oldAuftrag IsNot Nothing Then
            ' DuplicateAuftrag creates the header of the new order in the target type, and its
            ' result is the number later used for every copied position.
            newAuftragNr = DuplicateAuftrag(FixRow(oldAuftrag), type, Nothing)
        Else
            RaiseEvent Message("Auftrag '" & AuftragFrom & "' existiert nicht oder wurde schon weitergeführt", "", frmMain.LogIcons.Error)
        End If


        ' newAuftragNr is compared numerically, so the "0" left after a failed lookup skips all
        ' position copying and the function returns "0".
        If Not String.IsNullOrEmpty(newAuftragNr) AndAlso newAuftragNr > 0 Then
            Dim positions As DataTable
            Select Case selectedProfile.Auftragstyp
                Case 0 'select items
                    selectstr = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & typeFrom & "' AND AuftragsNr = '" & Replace(AuftragFrom, "'", "''") & "' ORDER BY LfdNr"
                Case 1 'select items
                    ' The order number is taken from the source order found above.
                    selectstr = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & typeFrom & "' AND AuftragsNr = '" & Replace(oldAuftrag.Item("AuftragsNr").ToString, "'", "''") & "' ORDER BY LfdNr"
                Case 4 'select items
                    selectstr = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & typeFrom & "' AND AuftragsNr = '" & Replace(AuftragFrom, "'", "''") & "' ORDER BY LfdNr"
                Case 5 'select items
                    selectstr = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & typeFrom & "' AND AuftragsNr = '" & Replace(oldAuftrag.Item("AuftragsNr").ToString, "'", "''") & "' ORDER BY LfdNr"
            End Select


            positions = lc.GetTable(selectstr)
            For Each row As DataRow In positions.Rows

                row = FixRow(row)

                Select Case selectedProfile.Auftragstyp
                    Case 0
                        selectstr = "SELECT Artikel_Menge-Saldo_Menge_geliefert FROM FK_AuftragPos WHERE LNr = '" & row.Item("LNr") & "'"
                    Case 1
                        selectstr = "SELECT Artikel_Menge-Saldo_Menge_geliefert FROM FK_AuftragPos WHERE LNr = '" & row.Item("LNr") & "'"
                    Case 4
                        selectstr = "SELECT Artikel_Menge-Saldo_Menge_geliefert FROM FK_AuftragPos WHERE LNr = '" & row.Item("LNr") & "'"
                    Case 5
                        selectstr = "SELECT Artikel_Menge-Saldo_Menge_geliefert FROM FK_AuftragPos WHERE LNr = '" & row.Item("LNr") & "'"
                End Select
                If String.IsNullOrEmpty(row.Item("ArtikelNr")) Then selectstr = "SELECT SUM(Artikel_Menge-Saldo_Menge_geliefert) FROM FK_AuftragPos WHERE LNr = '" & row.Item("LNr") & "'"
                row = FixRow(row)
                ' Only PosTyp 0 positions take part in quantity tracking; all other positions are
                ' copied with their full Artikel_Menge and leave the delivered balance untouched.
                If row.Item("PosTyp") = 0 Then
                    ' The quantity returned here is both written into the new position and added
                    ' to the source position's delivered balance, so the two must stay the same
                    ' value.
                    Dim mengeGeliefert = MengeVerfügbar(row.Item("ArtikelNr"), row.Item("Artikel_Menge"), newitemsqty)
                    If Not DuplicateItemsKomplett(row, newAuftragNr, type, mengeGeliefert, "", row.Item("Artikel_Menge")) Then
                        RaiseEvent Message("Fehler beim Anlegen von Position " & row.Item("Artikel_Bezeichnung"), "", frmMain.LogIcons.Error)
                        ' Returning here leaves the source order open and skips CloseOrder for the
                        ' new order.
                        Return newAuftragNr
                    Else
                        ' The decimal comma is swapped for a dot so the SQL number literal parses,
                        ' e.g. "2,5" becomes "2.5".
                        lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Saldo_Menge_geliefert = Saldo_Menge_geliefert + '" & Replace(mengeGeliefert.ToString, ",", ".") & "' WHERE lNr = '" & row.Item("lNr") & "'")

                        ' Clearing tsLieferRueckstand marks the position as no longer in backlog.
                        ' Without a quantity collection, or when the profile always closes, this
                        ' happens unconditionally.
                        If Not foundNewItems Or selectedProfile.AB_immer_abschließen Then
                            lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE LNr = '" & row.Item("lNr") & "'")
                        Else
                            'using erlaubte_Abweichung_neg
                            lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE Saldo_Menge_geliefert >= ( Artikel_Menge - ( Artikel_Menge * " & Replace((selectedProfile.erlaubte_Abweichung_neg / 100).ToString, ",", ".") & " )) AND LNr = '" & row.Item("lNr") & "'")
                        End If

                    End If
                Else
                    If Not DuplicateItemsKomplett(row, newAuftragNr, type, row.Item("Artikel_Menge"), "", row.Item("Artikel_Menge")) Then
                        RaiseEvent Message("Fehler beim Anlegen von Position " & row.Item("Artikel_Bezeichnung"), "", frmMain.LogIcons.Error)
                        Return newAuftragNr
                    End If
                End If

            Next

            'prüfen ob noch zu liefernde Positionen in der LfNr vorhanden sind, wenn nicht abschließen
            selectstr = "SELECT COUNT (*) FROM FK_AuftragPos WHERE tsLieferRueckstand IS NULL AND AuftragsNr = '" & oldAuftrag.Item("AuftragsNr") & "' AND AuftragsKennung = '" & oldAuftrag.Item("AuftragsKennung") & "' AND PosTyp = 0"
            Select Case oldAuftrag.Item("AuftragsKennung")
                Case 0, 1, 2, 3, 4, 8 'auftrag, angebot, bestellung, kommission
                    ' The source order is closed only when no article position still carries a
                    ' backlog timestamp, which depends on the updates made in the loop above.
                    If lc.GetValue("SELECT COUNT (*) FROM FK_AuftragPos WHERE tsLieferRueckstand IS NOT NULL AND AuftragsNr = '" & oldAuftrag.Item("AuftragsNr") & "' AND AuftragsKennung = '" & oldAuftrag.Item("AuftragsKennung") & "' AND PosTyp = 0") = 0 Then
                        selectstr = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & oldAuftrag.Item("SheetNr") & "'"
                        RaiseEvent Message("Auftrag " & oldAuftrag.Item("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                        lc.ExecuteNonQuery(selectstr)
                    End If
                Case 5, 15, 16 'Lieferschein
                    ' Without a quantity collection every article position was delivered in full,
                    ' so this group of source types is closed directly.
                    If Not foundNewItems Then
                        selectstr = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & oldAuftrag.Item("SheetNr") & "'"
                        RaiseEvent Message("Auftrag " & oldAuftrag.Item("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                        lc.ExecuteNonQuery(selectstr)
                    Else
                        Dim positions2 As DataTable = lc.GetTable("SELECT Artikel_Menge - Saldo_Menge_geliefert AS Restmenge FROM FK_AuftragPos WHERE AuftragsNr = '" & oldAuftrag.Item("AuftragsNr") & "' AND AuftragsKennung = '" & oldAuftrag.Item("AuftragsKennung") & "' AND PosTyp = 0")
                        ' DataTable.Select filters the rows in memory. A single row with a
                        ' positive remaining quantity keeps the source order open.
                        If positions2.Select("Restmenge > 0").Count = 0 Then
                            selectstr = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & oldAuftrag.Item("SheetNr") & "'"
                            RaiseEvent Message("Auftrag " & oldAuftrag.Item("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                            lc.ExecuteNonQuery(selectstr)
                        Else
                            RaiseEvent Message("Auftrag " & oldAuftrag.Item("AuftragsNr") & " wurde nicht abgeschlossen, Restmenge vorhanden", "", frmMain.LogIcons.Success)
                        End If
                    End If
            End Select


            ' A failure while finalising the new order is only shown to the user; the function
            ' still goes on and returns the new number.
            Try
                RaiseEvent Message(type.ToString & ": " & newAuftragNr & " wird abgeschlossen", "", frmMain.LogIcons.Info)
                CloseOrder(newAuftragNr, type)
            Catch ex As Exception
                MessageBox.Show("Fehler bei der Summenbildung des " & type.ToString & ": " & newAuftragNr & vbNewLine & "Auftrag in Lexware öffnen und neu speichern", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            If type = Lexware.Type.RG Then
                ' For invoices, the status update is written to the process record that the source
                ' order's VorgangNr points to.
                lc.ExecuteNonQuery("UPDATE FK_Vorgang SET lStatusFakturiert = 3, lKV_Status = 3 WHERE lID = '" & oldAuftrag.Item("VorgangNr") & "'")
            End If
            Return newAuftragNr
        Else
            Return "0"
        End If

    End Function

End Class
