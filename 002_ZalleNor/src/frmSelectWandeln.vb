''' <summary>
''' A settings dialog that loads its controls from the shared selectedProfile object when it opens
''' and writes changes back to that object. The checkboxes and the path text box save their values
''' as soon as they change, so those edits stay in the profile even if the form is closed without
''' OK. The free-field number and the three mutually exclusive source flags are saved only in
''' ButtonOK_Click. The source combo box decides whether the folder controls are enabled.
''' </summary>
Public Class frmSelectWandeln

    Public Sub frmMandant_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CmbUnterartikelQuelle.DataSource = [Enum].GetValues(GetType(frmWandeln.UnterartikelQuelle))
        ' The profile stores a 1-based number and the combo box uses 0-based indices, so a stored
        ' "3" selects index 2. ButtonOK_Click turns index 2 back into "3".
        cmbWandelnAuftragsFF.SelectedIndex = CInt(selectedProfile.WandelnBelegFreifeldNr - 1)

        ' If more than one flag is set, the last matching line wins. If no flag is set, the combo
        ' box keeps the selection it got when its DataSource was bound. Each assignment raises
        ' SelectedIndexChanged, so choosing index 2 here can already open the folder dialog during
        ' Load.
        If selectedProfile.chkWandelnUnterartikelverwenden Then CmbUnterartikelQuelle.SelectedIndex = 0
        If selectedProfile.chkWandelnUnterartikelauseBayverwenden Then CmbUnterartikelQuelle.SelectedIndex = 1
        If selectedProfile.chkWandelnUnterartikelausDateiverwenden Then CmbUnterartikelQuelle.SelectedIndex = 2

        ' This raises TxtDir_TextChanged, which writes the same path back to the profile.
        TxtDir.Text = selectedProfile.UnterartikelausDateiPfad
        chkWandelnStapel.Checked = selectedProfile.chkWandelnStapel
        chkWandelnLieferdatum.Checked = selectedProfile.WandelnLieferdatum
        chkWandelnAuftragsdatum.Checked = selectedProfile.WandelnAuftragsdatum
        chkWandelnAllInOne.Checked = selectedProfile.WandelnAllInOne

        chkWandelnOSS.Checked = selectedProfile.chkWandelnOSS

        ChkWandelnProjektOnly.Checked = selectedProfile.chkWandelnProjektOnly
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        selectedProfile.WandelnBelegFreifeldNr = CStr(cmbWandelnAuftragsFF.SelectedIndex + 1)

        ' Indices 0 to 2 must follow the same order as the flags in Load. With no selection (-1),
        ' no case matches and all three flags stay as they were.
        Select Case CmbUnterartikelQuelle.SelectedIndex
            Case 0
                selectedProfile.chkWandelnUnterartikelverwenden = True
                selectedProfile.chkWandelnUnterartikelauseBayverwenden = False
                selectedProfile.chkWandelnUnterartikelausDateiverwenden = False
            Case 1
                selectedProfile.chkWandelnUnterartikelverwenden = False
                selectedProfile.chkWandelnUnterartikelauseBayverwenden = True
                selectedProfile.chkWandelnUnterartikelausDateiverwenden = False
            Case 2
                selectedProfile.chkWandelnUnterartikelverwenden = False
                selectedProfile.chkWandelnUnterartikelauseBayverwenden = False
                selectedProfile.chkWandelnUnterartikelausDateiverwenden = True
        End Select
        Close()
    End Sub

    Private Sub chkWandelnStapel_CheckedChanged(sender As Object, e As EventArgs) Handles chkWandelnStapel.CheckedChanged
        ' The value is saved right away, unlike the free-field number and source flags, which wait
        ' for OK.
        selectedProfile.chkWandelnStapel = chkWandelnStapel.Checked
    End Sub

    Private Sub CmbUnterartikelQuelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbUnterartikelQuelle.SelectedIndexChanged
        ' The path controls are active only for index 2. The dialog opens on its own only when no
        ' path is stored yet. Cancelling it leaves the path empty.
        If CmbUnterartikelQuelle.SelectedIndex = 2 Then
            TxtDir.Enabled = True
            BtnDir.Enabled = True

            If String.IsNullOrEmpty(selectedProfile.UnterartikelausDateiPfad) AndAlso FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                selectedProfile.UnterartikelausDateiPfad = FolderBrowserDialog1.SelectedPath
                TxtDir.Text = FolderBrowserDialog1.SelectedPath
            End If
        Else
            TxtDir.Enabled = False
            BtnDir.Enabled = False
        End If
    End Sub

    Private Sub BtnDir_Click(sender As Object, e As EventArgs) Handles BtnDir.Click
        ' Cancelling the dialog keeps the current path.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            selectedProfile.UnterartikelausDateiPfad = FolderBrowserDialog1.SelectedPath
            TxtDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub TxtDir_TextChanged(sender As Object, e As EventArgs) Handles TxtDir.TextChanged
        ' Every edit, including each keystroke, overwrites the stored path without any check.
        selectedProfile.UnterartikelausDateiPfad = TxtDir.Text
    End Sub

    Private Sub chkWandelnAuftragsdatum_CheckedChanged(sender As Object, e As EventArgs) Handles chkWandelnAuftragsdatum.CheckedChanged
        selectedProfile.WandelnAuftragsdatum = chkWandelnAuftragsdatum.Checked
    End Sub

    Private Sub chkWandelnLieferdatum_CheckedChanged(sender As Object, e As EventArgs) Handles chkWandelnLieferdatum.CheckedChanged
        selectedProfile.WandelnLieferdatum = chkWandelnLieferdatum.Checked
    End Sub

    Private Sub chkWandelnAllInOne_CheckedChanged(sender As Object, e As EventArgs) Handles chkWandelnAllInOne.CheckedChanged
        selectedProfile.WandelnAllInOne = chkWandelnAllInOne.Checked
    End Sub

    Private Sub chkWandelnOSS_CheckedChanged(sender As Object, e As EventArgs) Handles chkWandelnOSS.CheckedChanged
        selectedProfile.chkWandelnOSS = chkWandelnOSS.Checked
    End Sub

    Private Sub ChkWandelnProjektOnly_CheckedChanged(sender As Object, e As EventArgs) Handles ChkWandelnProjektOnly.CheckedChanged
        selectedProfile.chkWandelnProjektOnly = ChkWandelnProjektOnly.Checked
    End Sub

End Class
