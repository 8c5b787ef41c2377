''' <summary>
''' Sender of the shipments (the profile's v_Absender* fields), opened from the shipping settings.
''' OK writes the fields to selectedProfile; the shipping settings save the profile with their own OK.
''' </summary>
Public Class frmAbsender

    ''' <summary>
    ''' Fills each box from the matching selectedProfile field every time the form loads, so it
    ''' shows any values an earlier OK already wrote, even before the profile itself is saved.
    ''' </summary>
    Private Sub frmAbsender_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtFirma.Text = selectedProfile.v_AbsenderFirma
        txtFirmenzusatz.Text = selectedProfile.v_AbsenderFirmenzusatz
        txtVorname.Text = selectedProfile.v_AbsenderVorname
        txtNachname.Text = selectedProfile.v_AbsenderNachname
        txtKontaktPerson.Text = selectedProfile.v_AbsenderKontaktPerson
        txtStrasse.Text = selectedProfile.v_AbsenderStrasse
        txtHausNr.Text = selectedProfile.v_AbsenderHausNr
        txtPlz.Text = selectedProfile.v_AbsenderPlz
        txtOrt.Text = selectedProfile.v_AbsenderOrt
        txtLand.Text = selectedProfile.v_AbsenderLand
        txtTel.Text = selectedProfile.v_AbsenderTel
        txtEMail.Text = selectedProfile.v_AbsenderEMail
        chkEMail_isBCC.Checked = selectedProfile.v_AbsenderEMail_isBCC
    End Sub

    ''' <summary>
    ''' Copies the boxes back one to one, mirroring the load order; a field added to one of the two
    ''' methods must be added to the other too, or its edits are either never shown or lost.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        selectedProfile.v_AbsenderFirma = txtFirma.Text
        selectedProfile.v_AbsenderFirmenzusatz = txtFirmenzusatz.Text
        selectedProfile.v_AbsenderVorname = txtVorname.Text
        selectedProfile.v_AbsenderNachname = txtNachname.Text
        selectedProfile.v_AbsenderKontaktPerson = txtKontaktPerson.Text
        selectedProfile.v_AbsenderStrasse = txtStrasse.Text
        selectedProfile.v_AbsenderHausNr = txtHausNr.Text
        selectedProfile.v_AbsenderPlz = txtPlz.Text
        selectedProfile.v_AbsenderOrt = txtOrt.Text
        selectedProfile.v_AbsenderLand = txtLand.Text
        selectedProfile.v_AbsenderTel = txtTel.Text
        selectedProfile.v_AbsenderEMail = txtEMail.Text
        selectedProfile.v_AbsenderEMail_isBCC = chkEMail_isBCC.Checked
        ' Setting DialogResult to OK before closing lets the caller tell a confirmed edit from a
        ' dismissed window.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
