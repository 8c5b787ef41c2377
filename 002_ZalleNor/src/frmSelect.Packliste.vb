' Event handlers for the packing-list and print-template settings of the form, each writing its
' control's state straight into selectedProfile. A list view holds a print-template matrix of
' location, order type and template rows. Add and delete buttons edit it, and the choice of
' location source clears it and reloads the location list. The XML-only checkbox and the print,
' open and XML-add checkboxes unset each other, so XML-only never stays checked alongside any of
' them.
Imports System.Windows.Forms
Partial Public Class frmSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Upserts a matrix row keyed by location text and order-type description: if Ort X and
    ''' Auftragsart Y already exist, only their template and order-type key change. Otherwise a new
    ''' row is appended, so each pair appears at most once when added here.
    ''' </summary>
    Private Sub btnDruckvorlageAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnDruckvorlageAdd.Click
        For i As Integer = 0 To ListViewDruckvorlagenmatrix.Items.Count - 1
            If ListViewDruckvorlagenmatrix.Items(i).SubItems(0).Text = cmbFormularzuweisungOrt.SelectedItem("Ort") And ListViewDruckvorlagenmatrix.Items(i).SubItems(1).Text = cmbAuftragsart.SelectedItem("Bezeichnung") Then
                ListViewDruckvorlagenmatrix.Items(i).SubItems(2).Text = cmbVorlage.SelectedItem
                ' The order-type column shows the description but keeps the Kennung in its Tag.
                ListViewDruckvorlagenmatrix.Items(i).SubItems(1).Tag = cmbAuftragsart.SelectedItem("Kennung")

                ' Leaving here stops the append below from creating a duplicate row.
                Exit Sub
            End If
        Next
        ListViewDruckvorlagenmatrix.Items.Add(New ListViewItem(New String() {cmbFormularzuweisungOrt.SelectedItem("Ort"), cmbAuftragsart.SelectedItem("Bezeichnung"), cmbVorlage.SelectedItem}))
        ' The row just added is the last item, so Count - 1 addresses it.
        ListViewDruckvorlagenmatrix.Items(ListViewDruckvorlagenmatrix.Items.Count - 1).SubItems(1).Tag = cmbAuftragsart.SelectedItem("Kennung")
    End Sub

    Private Sub btnDruckvorlagedelete_Click_1(sender As Object, e As EventArgs) Handles btnDruckvorlagedelete.Click
        Try
            ' Only the first selected row is removed; with no selection the indexer throws, the
            ' exception is caught and the list stays unchanged.
            ListViewDruckvorlagenmatrix.Items.RemoveAt(ListViewDruckvorlagenmatrix.SelectedIndices(0))
        Catch ex As Exception

        End Try


    End Sub

    Private Sub chkPacklistemitMenge_CheckedChanged(sender As Object, e As EventArgs) Handles chkPacklistemitMenge.CheckedChanged
        selectedProfile.PacklistensortierungmitMenge = chkPacklistemitMenge.Checked
    End Sub


    Private Sub chkPacklisteAblageort_Click(sender As Object, e As EventArgs) Handles chkPacklisteAblageort.Click
        ' The dialog opens at the stored path; a cancelled dialog leaves the profile and the text
        ' box untouched.
        FolderBrowserDialog.SelectedPath = selectedProfile.PacklistePDFAblage
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            selectedProfile.PacklistePDFAblage = FolderBrowserDialog.SelectedPath
            txtPacklisteAblageort.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub chkmitNullPosition_CheckedChanged(sender As Object, e As EventArgs) Handles chkmitNullPosition.CheckedChanged
        selectedProfile.mitNullPosition = chkmitNullPosition.Checked
    End Sub

    Private Sub cmbFormularzuweisungUeber_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFormularzuweisungUeber.SelectedIndexChanged
        ' Existing rows hold locations from the previous source; answering No keeps them in the
        ' list.
        selectedProfile.FOPxslMatrixOrt = cmbFormularzuweisungUeber.SelectedIndex
        If Me.ListViewDruckvorlagenmatrix.Items.Count > 0 Then
            If MessageBox.Show("Zuweisungen sind nach dieser Änderung ungültig und müssen entfernt werden" & vbCrLf & vbCrLf & "Zuweisungen löschen?", "Löschanfrage", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                ListViewDruckvorlagenmatrix.Items.Clear()
            End If
        End If
        ' The profile's location column expression is pasted into the SQL text, and the distinct
        ' values from FK_Auftrag become the location choices under the alias Ort.
        Me.cmbFormularzuweisungOrt.DataSource = MAIN.lc.GetTable("SELECT DISTINCT(isnull(" & selectedProfile.GetDruckXSLZuweisungOrt & ",''," & selectedProfile.GetDruckXSLZuweisungOrt & ")) as Ort FROM FK_Auftrag ORDER BY Ort")
        Me.cmbFormularzuweisungOrt.DisplayMember = "Ort"
    End Sub

    Private Sub ChkPackEAN_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPackEAN.CheckedChanged
        selectedProfile.PacklisteEAN = ChkPackEAN.Checked
    End Sub

    Private Sub ChkWAChargenWildcardAutozuweisung_CheckedChanged(sender As Object, e As EventArgs) Handles ChkWAChargenWildcardAutozuweisung.CheckedChanged
        selectedProfile.ChargenCheckWildcardAutozuweisung = ChkWAChargenWildcardAutozuweisung.Checked
    End Sub

    Private Sub chkWfNLonlyone_CheckedChanged(sender As Object, e As EventArgs) Handles chkWfNLonlyone.CheckedChanged
        selectedProfile.WfNLonlyone = chkWfNLonlyone.Checked
    End Sub

    Private Sub chkPacklistenachLfDnr_CheckedChanged(sender As Object, e As EventArgs) Handles chkPacklistenachLfDnr.CheckedChanged
        selectedProfile.PacklistenachLfDnr = chkPacklistenachLfDnr.Checked
    End Sub

    Private Sub chkPacklisteXMLOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkPacklisteXMLOnly.CheckedChanged
        ' Unchecking XML-only changes nothing else; checking it clears the three output options.
        If chkPacklisteXMLOnly.Checked = True Then
            chkPacklistedrucken.Checked = False
            chkPacklisteopen.Checked = False
            chkPacklisteXMLAdd.Checked = False
        End If
    End Sub

    Private Sub chkPacklisteopen_CheckedChanged(sender As Object, e As EventArgs) Handles chkPacklisteopen.CheckedChanged
        ' These handlers act only on checking, so the unchecks made by XML-only do not trigger a
        ' loop back.
        If ChkPacklisteopen.Checked = True Then
            ChkPacklisteXMLOnly.Checked = False
        End If
    End Sub

    Private Sub chkPacklistedrucken_CheckedChanged(sender As Object, e As EventArgs) Handles chkPacklistedrucken.CheckedChanged
        If ChkPacklistedrucken.Checked = True Then
            ChkPacklisteXMLOnly.Checked = False
        End If
    End Sub

    Private Sub chkPacklistebezahlt_CheckedChanged(sender As Object, e As EventArgs) Handles chkPacklistebezahlt.CheckedChanged
        selectedProfile.chkPacklistebezahlt = chkPacklistebezahlt.Checked
    End Sub

    Private Sub chkPacklisteXMLAdd_CheckedChanged(sender As Object, e As EventArgs) Handles chkPacklisteXMLAdd.CheckedChanged
        ' XML-add is likewise exclusive with XML-only.
        If chkPacklisteXMLAdd.Checked = True Then
            ChkPacklisteXMLOnly.Checked = False
        End If
    End Sub
End Class
