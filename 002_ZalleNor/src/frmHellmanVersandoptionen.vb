''' <summary>
''' Dialog for editing the shipping options held on the shared selectedProfile object. Before
''' showing it, the caller sets Email and Telefon. The Shown handler then copies the profile's flags
''' and free text, plus those two properties, into the controls, and fills three lookup combos, each
''' preselected by matching its stored id. OK writes the choices back to the profile and the public
''' properties and returns DialogResult.OK. Cancel leaves both untouched. Each checkbox's handler
''' enables its text box only while it is ticked.
''' </summary>
Public Class frmHellmanVersandoptionen

    Public Property Telefon As String
    Public Property Email As String
    Public Property Freitext As String

    ''' <summary>
    ''' This handles Shown, not Load, so it runs after the Load handler. Ticking the checkboxes here
    ''' raises their CheckedChanged handlers whenever a value changes, which sets each text box's
    ''' enabled state to match.
    ''' </summary>
    Private Sub frmHellmanVersandoptionen_Load(sender As Object, e As EventArgs) Handles Me.Shown
        chkQuittungOnly.Checked = selectedProfile.v_EXP2QuittungOnly
        chkPerTel.Checked = selectedProfile.v_EXP2PerTel
        chkPerMail.Checked = selectedProfile.v_EXP2PerMail
        ChkFreitext.Checked = selectedProfile.v_EXP2Freitext

        ' The phone and mail texts come from the caller-set properties, not from the profile,
        ' while the free text is read from the profile.
        txtPerMail.Text = Email
        txtPerTel.Text = Telefon
        txtFreitextinfo.Text = selectedProfile.v_EXP2FreitextText

        ' Each lookup table has an "id" column holding the value stored in the profile and an
        ' "Anzeige" column holding the text shown; both columns default to String.
        Dim dt As DataTable = New DataTable()
        dt.Columns.Add("id")
        dt.Columns.Add("Anzeige")
        dt.Rows.Add("NVE", "NVE")
        dt.Rows.Add("COL", "COL")
        cmbNVE.DataSource = dt
        cmbNVE.DisplayMember = "Anzeige"
        Dim i As Integer
        ' The loop selects the row whose id equals the stored value. If no row matches, the combo
        ' keeps the index it got from binding, normally the first row; for example, a stored value
        ' of "XY" leaves "NVE" shown. Since ids are unique, at most one row matches.
        For i = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("id") = selectedProfile.v_EXP2NVE Then
                cmbNVE.SelectedIndex = i
            End If
        Next

        Dim dt1 As DataTable = New DataTable
        dt1.Columns.Add("id")
        dt1.Columns.Add("Anzeige")
        ' Ids are kept as strings, so v_EXP2Frankatur is compared against "10", "90", "91" or
        ' "92".
        dt1.Rows.Add("10", "Unfrei / Ab Werk")
        dt1.Rows.Add("90", "Lieferung Frei Haus/ Unverzollt")
        dt1.Rows.Add("91", "Lieferung Frei Haus/verzollt inklusive Zoll, exklusive Steuern")
        dt1.Rows.Add("92", "Lieferung Frei Haus /verzollt exklusive Zoll, exklusive Steuern")

        cmbFrankatur.DataSource = dt1
        cmbFrankatur.DisplayMember = "Anzeige"
        Dim l As Integer
        For l = 0 To dt1.Rows.Count - 1
            If dt1.Rows(l).Item("id") = selectedProfile.v_EXP2Frankatur Then
                cmbFrankatur.SelectedIndex = l
            End If
        Next

        Dim dt2 As DataTable = New DataTable
        dt2.Columns.Add("id")
        dt2.Columns.Add("Anzeige")
        dt2.Rows.Add("AB", "Auf Bohlen")
        dt2.Rows.Add("BL", "Ballen")
        dt2.Rows.Add("BE", "Beutel")
        dt2.Rows.Add("BF", "Blattfeder")
        dt2.Rows.Add("BH", "Behälter")
        dt2.Rows.Add("BU", "Bund")
        dt2.Rows.Add("BO", "Fedex Box")
        dt2.Rows.Add("CC", "Collico")
        dt2.Rows.Add("CE", "Chemie-Palette")
        dt2.Rows.Add("CH", "Chep-Halbpalette")
        dt2.Rows.Add("CP", "Chep-Palette")
        dt2.Rows.Add("CT", "Container")
        dt2.Rows.Add("CV", "Chep-Viertelpalette")
        dt2.Rows.Add("DK", "Dokumente")
        dt2.Rows.Add("DO", "Dose")
        dt2.Rows.Add("DP", "Düsseldorf-Palette")
        dt2.Rows.Add("DR", "Drum")
        dt2.Rows.Add("EB", "Einweg-Behälter")
        dt2.Rows.Add("EI", "Eimer")
        dt2.Rows.Add("EP", "Einweg-Palette")
        dt2.Rows.Add("FA", "Fass")
        dt2.Rows.Add("FK", "Faltkiste")
        dt2.Rows.Add("FL", "Flaschen")
        dt2.Rows.Add("FP", "Euro-Flachpalette")
        dt2.Rows.Add("GE", "Gebinde")
        dt2.Rows.Add("GP", "Gitterboxpalette")
        dt2.Rows.Add("GS", "Gestell")
        dt2.Rows.Add("HO", "Hobbock")
        dt2.Rows.Add("HP", "Halbpalette")
        dt2.Rows.Add("HS", "Haspel")
        dt2.Rows.Add("IB", "IBC (Intermediate Bulk Container)")
        dt2.Rows.Add("KA", "Kanne")
        dt2.Rows.Add("KB", "Kundeneigener Sonderbehälter")
        dt2.Rows.Add("KF", "Korbflasche")
        dt2.Rows.Add("KI", "Kiste")
        dt2.Rows.Add("KN", "Kanister")
        dt2.Rows.Add("KP", "Kundeneigene Sonderpalette")
        dt2.Rows.Add("KS", "Kasten")
        dt2.Rows.Add("KT", "Karton")
        dt2.Rows.Add("PA", "Paket")
        dt2.Rows.Add("PK", "Pack")
        dt2.Rows.Add("CO", "SP-Collo")

        cmbVerpackung.DataSource = dt2
        cmbVerpackung.DisplayMember = "Anzeige"
        Dim k As Integer
        For k = 0 To dt2.Rows.Count - 1
            If dt2.Rows(k).Item("id") = selectedProfile.v_EXP2Verpackungscode Then
                cmbVerpackung.SelectedIndex = k
            End If
        Next

        Dim dt3 As DataTable = New DataTable
        dt3.Columns.Add("id")
        dt3.Columns.Add("Anzeige")
        dt3.Rows.Add("K207", "Abstellung ohne Quittung untersagt")
        dt3.Rows.Add("K344", "Avisierung der Sendung per Mobilfunk")
        dt3.Rows.Add("K345", "Avisierung der Sendung per Mail")
        dt3.Rows.Add("K301", "Manuelle Avisierung per Festnetz")
        dt3.Rows.Add("K300", "Freitext-information")

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' SelectedItem is the bound DataRowView, so indexing it by "id" stores the code, not the
        ' display text; for example, choosing "Kiste" stores "KI".
        selectedProfile.v_EXP2Frankatur = cmbFrankatur.SelectedItem("id")
        selectedProfile.v_EXP2Verpackungscode = cmbVerpackung.SelectedItem("id")
        selectedProfile.v_EXP2NVE = cmbNVE.SelectedItem("id")
        selectedProfile.v_EXP2QuittungOnly = chkQuittungOnly.Checked
        selectedProfile.v_EXP2PerTel = chkPerTel.Checked
        selectedProfile.v_EXP2PerMail = chkPerMail.Checked
        selectedProfile.v_EXP2Freitext = ChkFreitext.Checked
        selectedProfile.v_EXP2FreitextText = txtFreitextinfo.Text
        ' Email and Telefon are only handed back through the properties, while the free text goes
        ' both to the profile and to Freitext.
        Email = txtPerMail.Text
        Telefon = txtPerTel.Text
        Freitext = txtFreitextinfo.Text
        ' The caller checks DialogResult to tell whether these values were applied.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel skips all write-back, so the profile keeps the values it had when the dialog
        ' opened.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmHellmanVersandoptionen_Load_1(sender As Object, e As EventArgs) Handles Me.Load
        ' This runs when the form loads, before the Shown handler fills the controls.
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub chkStandard_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub chkPerTel_CheckedChanged(sender As Object, e As EventArgs) Handles chkPerTel.CheckedChanged
        ' The same rule holds for the mail and free-text boxes below: each text box is editable
        ' only while its checkbox is ticked.
        txtPerTel.Enabled = chkPerTel.Checked
    End Sub

    Private Sub chkPerMail_CheckedChanged(sender As Object, e As EventArgs) Handles chkPerMail.CheckedChanged
        txtPerMail.Enabled = chkPerMail.Checked
    End Sub

    Private Sub ChkFreitext_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFreitext.CheckedChanged
        txtFreitextinfo.Enabled = ChkFreitext.Checked
    End Sub
End Class
