''' <summary>
''' Einstellungen Lager: the profile's settings of the Lager module. OK writes them to
''' selectedProfile, saves the profile and has the Lager module reload them.
''' </summary>
Public Class frmSelectLager

    ''' <summary>
    ''' Each setting is copied from selectedProfile into its own control here, and OK_Button_Click
    ''' writes the same fields back in the same groups. Cancelling therefore leaves the profile
    ''' untouched.
    ''' </summary>
    Private Sub frmSelectLager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        chkDateiimportLager.Checked = selectedProfile.DateiimportLager
        txtDateiimportLagerVerzeichnis.Text = selectedProfile.DateiimportLagerVerzeichnis
        chkDateiimportLagerAutoOpen.Checked = selectedProfile.DateiimportLagerAutoOpen
        ' NumericUpDown.Value throws if the stored number lies outside the control's Minimum and
        ' Maximum, which stops the form from loading.
        nudImportspalteSeriennummer.Value = selectedProfile.ImportspalteSeriennummer

        ' Setting SelectedIndex to -1 after binding clears the default first-row selection. A
        ' stored StandardLager without a matching lID then shows an empty combo instead of the
        ' first warehouse.
        cmbStandardLager.DataSource = lc.GetTable("SELECT lID, Name FROM FK_Lager")
        cmbStandardLager.DisplayMember = "Name"
        cmbStandardLager.ValueMember = "lID"
        cmbStandardLager.SelectedIndex = -1
        ' The rows are scanned by lID, and a later match overrides an earlier one. For example, a
        ' stored 3 with lIDs 1, 3 and 5 selects index 1.
        For i As Integer = 0 To cmbStandardLager.Items.Count - 1
            If CInt(cmbStandardLager.Items(i)("lID")) = selectedProfile.StandardLager Then cmbStandardLager.SelectedIndex = i
        Next
        chkLagerBuchungsartSpeichern.Checked = selectedProfile.LagerBuchungsartSpeichern
        ' The same range rule as for the import column applies to the maximum batch length.
        nudLagerMaxChargenlänge.Value = selectedProfile.LagerMaxChargenlänge
        txtUmbuchnungAusCharge.Text = selectedProfile.UmbuchnungAusCharge

        chkLagerbuchnungAutoCharge.Checked = selectedProfile.LagerbuchnungAutoCharge
        txtLagerbuchnungAutoChargeExpDirectory.Text = selectedProfile.LagerbuchnungAutoChargeExpDirectory
        txtChargengererierungStandardLagerort.Text = selectedProfile.ChargengererierungStandardLagerort
        chkArtikelzuLagerartikel.Checked = selectedProfile.ArtikelzuLagerartikel
        chkArtikelzuCharge.Checked = selectedProfile.ArtikelzuCharge
        txtArtikelzuChargeChargenbezeichnung.Text = selectedProfile.ArtikelzuChargeChargenbezeichnung
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        selectedProfile.DateiimportLager = chkDateiimportLager.Checked
        selectedProfile.DateiimportLagerVerzeichnis = txtDateiimportLagerVerzeichnis.Text
        selectedProfile.DateiimportLagerAutoOpen = chkDateiimportLagerAutoOpen.Checked
        selectedProfile.ImportspalteSeriennummer = CInt(nudImportspalteSeriennummer.Value)

        ' Without a selection the standard warehouse stays as it was.
        If cmbStandardLager.SelectedIndex >= 0 Then selectedProfile.StandardLager = CInt(cmbStandardLager.SelectedValue)
        selectedProfile.LagerBuchungsartSpeichern = chkLagerBuchungsartSpeichern.Checked
        selectedProfile.LagerMaxChargenlänge = CInt(nudLagerMaxChargenlänge.Value)
        selectedProfile.UmbuchnungAusCharge = txtUmbuchnungAusCharge.Text

        selectedProfile.LagerbuchnungAutoCharge = chkLagerbuchnungAutoCharge.Checked
        selectedProfile.LagerbuchnungAutoChargeExpDirectory = txtLagerbuchnungAutoChargeExpDirectory.Text
        selectedProfile.ChargengererierungStandardLagerort = txtChargengererierungStandardLagerort.Text
        selectedProfile.ArtikelzuLagerartikel = chkArtikelzuLagerartikel.Checked
        selectedProfile.ArtikelzuCharge = chkArtikelzuCharge.Checked
        selectedProfile.ArtikelzuChargeChargenbezeichnung = txtArtikelzuChargeChargenbezeichnung.Text

        ' The profile is saved and the Lager module reloaded only after every field has been
        ' copied. If either call throws, the dialog stays open while selectedProfile already holds
        ' the new values.
        Serializer.SerializeProfile(selectedProfile, rw.Read("profil", "", ""))
        lager.ReloadOptions()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDateiimportLagerVerzeichnis_Click(sender As Object, e As EventArgs) Handles btnDateiimportLagerVerzeichnis.Click
        ' Both buttons share FolderBrowserDialog1, so each one presets SelectedPath from its own
        ' text box. Cancel leaves the text unchanged.
        FolderBrowserDialog1.SelectedPath = txtDateiimportLagerVerzeichnis.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then txtDateiimportLagerVerzeichnis.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>
    ''' This works like the import-folder button, but for the export directory of automatic batches.
    ''' </summary>
    Private Sub btnLagerbuchnungAutoChargeExpDirectory_Click(sender As Object, e As EventArgs) Handles btnLagerbuchnungAutoChargeExpDirectory.Click
        FolderBrowserDialog1.SelectedPath = txtLagerbuchnungAutoChargeExpDirectory.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then txtLagerbuchnungAutoChargeExpDirectory.Text = FolderBrowserDialog1.SelectedPath
    End Sub

End Class
