' After the grid is re-sorted, every row's derived columns are recomputed from the selected
' profile: the status icon, the weight (a fixed value or a sum over the order positions), the
' package count, the shipping type and the label flag. Two key and edit handlers start label
' creation by clicking the create-labels button. They only do this when the profile's special code
' contains "AAAA" and the search by order number is checked, so an operator can confirm the
' package count and continue from the grid.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Renci.SshNet
Imports s2industries.ZUGFeRD
Imports System.Web
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports LexCom.XSD

Partial Public Class frmVersand
    Inherits System.Windows.Forms.Form

    Private Delegate Function InsertIntoListDelegate(ByVal i As Integer, ByVal icon As ListViewItem) As ListViewItem

    Private Sub dgvVersand_Sorted(sender As Object, e As EventArgs) Handles dgvVersand.Sorted
        ' Auswahl aufheben und neu berechnen
        dgvVersand.ClearSelection()

        For Each row As DataGridViewRow In dgvVersand.Rows

            ' A value of 0 selects the first status icon, and every other value selects the
            ' second.
            If row.Cells("bStatus_frankiert").Value = 0 Then
                row.Cells("Status").Value = ImageListStatus.Images(0)
            Else
                row.Cells("Status").Value = ImageListStatus.Images(1)
            End If

            ' Ist ein Festgewicht konfiguriert?
            If selectedProfile.v_FestgewichtChk = True Then
                ' Val reads only the leading number and always uses '.' as the decimal sign, so
                ' "2.5" gives 2.5, "2,5" gives 2 and non-numeric text gives 0.
                row.Cells("Gewicht").Value = Val(selectedProfile.v_Festgewicht)
            Else
                ' Sonst Gewicht aus dem Feld "Artikel_kg_Einheit" berechnen
                row.Cells("Gewicht").Value = Math.Round(lc.GetValue("SELECT SUM(Artikel_kg_Einheit * Artikel_Menge) AS Gewicht FROM FK_AuftragPos WHERE AuftragsKennung = '" & Replace("" & row.Cells("AuftragsKennung").Value, "'", "''") & "' AND AuftragsNr = '" & Replace("" & row.Cells("AuftragsNr").Value, "'", "''") & "'"), 4)
            End If

            ' Paketanzahl im Freifeld
            If selectedProfile.v_PaketanzahlZuweisung_FreifeldChk Then
                ' Prüfung auf numerischen Wert
                If IsNumeric(row.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value) AndAlso row.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value > 0 Then
                    ' The value must be numeric and greater than 0 to be used, so "3" becomes 3
                    ' packages while "0" or "-2" falls back to 1.
                    row.Cells("Paketmenge").Value = CInt(row.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value)
                Else
                    ' An empty field quietly defaults to 1, and only non-empty unusable text is
                    ' written to the log.
                    If Not String.IsNullOrEmpty(row.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value) Then
                        AddVersandLog("Auslesen der Paketanzahl aus Auftrag " & row.Cells("AuftragsNr").Value & " fehlerhaft. Im Freifeld " & selectedProfile.v_PaketanzahlZuweisung_Freifeld & " befindet sich der Text " & row.Cells("szUserdefined" & selectedProfile.v_PaketanzahlZuweisung_Freifeld).Value & ", Paketanzahl wird auf 1 gesetzt", frmMain.LogIcons.Error)
                    End If
                    row.Cells("Paketmenge").Value = 1
                End If
            Else
                row.Cells("Paketmenge").Value = 1
            End If

            ' Versandtyp setzen
            Try
                ' Any exception during matching is swallowed, so the row keeps whatever shipping
                ' type it already had.
                If selectedProfile.v_Produktzuweisung_FreifeldChk Then
                    row.Cells("Versandtyp").Value = Versandart.GetVersandartMatchKennung(row.Cells("szUserdefined" & selectedProfile.v_Produktzuweisung_Freifeld).Value)
                Else
                    row.Cells("Versandtyp").Value = Versandart.GetVersandartMatch(row.Cells("Konditionen_Lieferart").Value)
                End If
            Catch ex As Exception
            End Try

            ' Sorting re-marks every row for label printing, which replaces any earlier choices
            ' made in this column.
            row.Cells("Etikett").Value = True

        Next row

    End Sub


    Private Sub dgvVersand_CellEdit(sender As Object, e As KeyEventArgs) Handles dgvVersand.KeyDown
        If e.KeyCode = Keys.Enter Then
            If selectedProfile.Specialcode.Contains("AAAA") AndAlso chkVersandSucheNachAuftragsNr.Checked Then
                Try
                    ' Enter starts label creation only when the current cell is the
                    ' package-quantity cell and its value equals "1", and an exception such as a
                    ' missing current cell is ignored.
                    If dgvVersand.Columns.Item(dgvVersand.CurrentCell.ColumnIndex).Name = "Paketmenge" AndAlso dgvVersand.CurrentCell.Value = "1" Then
                        btnEtikettenErstellen.PerformClick()
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub dgvVersand_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvVersand.CellEndEdit
        If selectedProfile.Specialcode.Contains("AAAA") AndAlso chkVersandSucheNachAuftragsNr.Checked Then
            Try
                ' Unlike the Enter handler, finishing an edit in the package-quantity cell starts
                ' label creation whatever value was entered.
                If dgvVersand.Columns.Item(dgvVersand.CurrentCell.ColumnIndex).Name = "Paketmenge" Then
                    btnEtikettenErstellen.PerformClick()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
