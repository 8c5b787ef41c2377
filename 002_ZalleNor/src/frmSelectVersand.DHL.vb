' Partial form code that ties the DHL settings controls to twelve numbered account slots
' ("DHLAPI1" to "DHLAPI12") held on selectedProfile. Choosing a slot in cmbDHLVersandarten copies
' that slot's stored values into the controls. The change handlers of those controls then write
' each edit back into the slot picked by the same combo "id", so the combo selection is shared
' state that every handler reads first. While loading, the key text boxes and the shipment-type
' list have their handlers detached, so filling them does not write partial values back. The
' profile-wide user, password and label printer settings sit outside the slots.
Imports System.Net.Http
Imports Newtonsoft.Json
Imports RestSharp
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports PdfiumViewer


Partial Public Class frmSelectVersand
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the selected slot into the controls, or leaves the key fields empty when the "id"
    ''' matches none of the twelve cases. Detaching first matters because the three key boxes are
    ''' set one after another. With the handler attached, each assignment would store a half-built
    ''' key, for example the new EKP joined with the previous slot's remaining two parts.
    ''' </summary>
    Private Sub cmbDHLVersandarten_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDHLVersandarten.SelectedIndexChanged
        RemoveHandler txtTeilnehmerNr.TextChanged, AddressOf txtEKP_TextChanged
        RemoveHandler txtVerfahrensNr.TextChanged, AddressOf txtEKP_TextChanged
        RemoveHandler txtEKP.TextChanged, AddressOf txtEKP_TextChanged
        RemoveHandler clbVersandartDHL.SelectedIndexChanged, AddressOf clbVersandartDHL_SelectedIndexChanged


        ' Cleared while detached, so no stale value from the previously shown slot survives into a
        ' slot whose key is shorter than 14 characters.
        txtEKP.Text = ""
        txtVerfahrensNr.Text = ""
        txtTeilnehmerNr.Text = ""

        ' The twelve cases are identical except for the slot number of the profile members they
        ' read.
        Select Case cmbDHLVersandarten.SelectedItem("id")
            Case "DHLAPI1"
                ' The checkbox handler stays attached, so this assignment also runs
                ' chkDHLProdaktiv_CheckedChanged, which writes the same value back into this slot
                ' and leaves it unchanged.
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI1Chk
                ' The key is expected to be a non-Nothing string, because its Length is read
                ' directly. From 14 characters on it is split by position: "12345678905301" gives
                ' EKP "1234567890", Verfahren "53" and Teilnehmer "01". Characters after the 14th
                ' are not shown, and they are dropped once any key box is edited.
                If selectedProfile.v_DHLAPI1Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI1Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI1Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI1Key.Substring(12, 2)
                Else
                    ' A shorter key is shown whole in the EKP box. If an earlier edit stored an
                    ' 8-character EKP plus "53" and "01", the 12-character result reappears
                    ' entirely in txtEKP after a reload.
                    txtEKP.Text = selectedProfile.v_DHLAPI1Key
                End If
                ' txt_DHL_Kennung keeps its handler during loading, so a non-empty identifier is
                ' written straight back to the same slot unchanged.
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI1ProduktKennung
                ' Filled while the list's SelectedIndexChanged handler is detached, so loading the
                ' stored shipment types does not at once rebuild and overwrite them from the list.
                SetVersandarray(selectedProfile.v_DHLAPI1Versandart, clbVersandartDHL)
            Case "DHLAPI2"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI2Chk
                If selectedProfile.v_DHLAPI2Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI2Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI2Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI2Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI2Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI2ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI2Versandart, clbVersandartDHL)
            Case "DHLAPI3"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI3Chk
                If selectedProfile.v_DHLAPI3Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI3Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI3Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI3Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI3Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI3ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI3Versandart, clbVersandartDHL)
            Case "DHLAPI4"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI4Chk
                If selectedProfile.v_DHLAPI4Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI4Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI4Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI4Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI4Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI4ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI4Versandart, clbVersandartDHL)
            Case "DHLAPI5"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI5Chk
                If selectedProfile.v_DHLAPI5Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI5Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI5Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI5Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI5Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI5ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI5Versandart, clbVersandartDHL)
            Case "DHLAPI6"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI6Chk
                If selectedProfile.v_DHLAPI6Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI6Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI6Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI6Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI6Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI6ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI6Versandart, clbVersandartDHL)
            Case "DHLAPI7"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI7Chk
                If selectedProfile.v_DHLAPI7Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI7Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI7Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI7Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI7Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI7ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI7Versandart, clbVersandartDHL)
            Case "DHLAPI8"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI8Chk
                If selectedProfile.v_DHLAPI8Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI8Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI8Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI8Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI8Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI8ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI8Versandart, clbVersandartDHL)
            Case "DHLAPI9"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI9Chk
                If selectedProfile.v_DHLAPI9Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI9Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI9Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI9Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI9Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI9ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI9Versandart, clbVersandartDHL)
            Case "DHLAPI10"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI10Chk
                If selectedProfile.v_DHLAPI10Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI10Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI10Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI10Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI10Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI10ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI10Versandart, clbVersandartDHL)
            Case "DHLAPI11"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI11Chk
                If selectedProfile.v_DHLAPI11Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI11Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI11Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI11Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI11Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI11ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI11Versandart, clbVersandartDHL)
            Case "DHLAPI12"
                chkDHLProdaktiv.Checked = selectedProfile.v_DHLAPI12Chk
                If selectedProfile.v_DHLAPI12Key.Length >= 14 Then
                    txtEKP.Text = selectedProfile.v_DHLAPI12Key.Substring(0, 10)
                    txtVerfahrensNr.Text = selectedProfile.v_DHLAPI12Key.Substring(10, 2)
                    txtTeilnehmerNr.Text = selectedProfile.v_DHLAPI12Key.Substring(12, 2)
                Else
                    txtEKP.Text = selectedProfile.v_DHLAPI12Key
                End If
                txt_DHL_Kennung.Text = selectedProfile.v_DHLAPI12ProduktKennung
                SetVersandarray(selectedProfile.v_DHLAPI12Versandart, clbVersandartDHL)
        End Select

        ' User and password are not per slot. They are reloaded on every combo change, including
        ' an "id" that matches no case.
        txtPass.Text = selectedProfile.v_DHL_Pass
        txtUser.Text = selectedProfile.v_DHL_User

        ' Reattached only after every control holds the new slot's values, so from here on each
        ' change event comes from an edit in the form.
        AddHandler clbVersandartDHL.SelectedIndexChanged, AddressOf clbVersandartDHL_SelectedIndexChanged
        AddHandler txtTeilnehmerNr.TextChanged, AddressOf txtEKP_TextChanged
        AddHandler txtVerfahrensNr.TextChanged, AddressOf txtEKP_TextChanged
        AddHandler txtEKP.TextChanged, AddressOf txtEKP_TextChanged
    End Sub

    ''' <summary>
    ''' Rebuilds the slot key by joining the three boxes in EKP, Verfahren, Teilnehmer order, the
    ''' reverse of the split in the loader. It runs on each keystroke in any of the boxes, so the
    ''' stored key always matches what is on screen.
    ''' </summary>
    Private Sub txtEKP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTeilnehmerNr.TextChanged, txtVerfahrensNr.TextChanged, txtEKP.TextChanged
        ' When all three boxes are empty, nothing is stored, so a slot's key can never be saved as
        ' empty from here. Clearing every box keeps the last non-empty key.
        If String.IsNullOrEmpty(txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text) Then
            Exit Sub
        End If
        ' An "id" outside the twelve cases stores nothing.
        Select Case cmbDHLVersandarten.SelectedItem("id")
            Case "DHLAPI1"
                selectedProfile.v_DHLAPI1Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI2"
                selectedProfile.v_DHLAPI2Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI3"
                selectedProfile.v_DHLAPI3Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI4"
                selectedProfile.v_DHLAPI4Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI5"
                selectedProfile.v_DHLAPI5Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI6"
                selectedProfile.v_DHLAPI6Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI7"
                selectedProfile.v_DHLAPI7Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI8"
                selectedProfile.v_DHLAPI8Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI9"
                selectedProfile.v_DHLAPI9Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI10"
                selectedProfile.v_DHLAPI10Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI11"
                selectedProfile.v_DHLAPI11Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
            Case "DHLAPI12"
                selectedProfile.v_DHLAPI12Key = txtEKP.Text & txtVerfahrensNr.Text & txtTeilnehmerNr.Text
        End Select
    End Sub

    ''' <summary>
    ''' Writes the product identifier of the current slot.
    ''' </summary>
    Private Sub txt_DHL_Kennung_TextChanged(sender As Object, e As EventArgs) Handles txt_DHL_Kennung.TextChanged
        ' An empty box is skipped, so a stored identifier can only be replaced by a non-empty one
        ' and never erased through this box.
        If String.IsNullOrEmpty(txt_DHL_Kennung.Text) Then
            Exit Sub
        End If
        Select Case cmbDHLVersandarten.SelectedItem("id")
            Case "DHLAPI1"
                selectedProfile.v_DHLAPI1ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI2"
                selectedProfile.v_DHLAPI2ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI3"
                selectedProfile.v_DHLAPI3ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI4"
                selectedProfile.v_DHLAPI4ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI5"
                selectedProfile.v_DHLAPI5ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI6"
                selectedProfile.v_DHLAPI6ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI7"
                selectedProfile.v_DHLAPI7ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI8"
                selectedProfile.v_DHLAPI8ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI9"
                selectedProfile.v_DHLAPI9ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI10"
                selectedProfile.v_DHLAPI10ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI11"
                selectedProfile.v_DHLAPI11ProduktKennung = txt_DHL_Kennung.Text
            Case "DHLAPI12"
                selectedProfile.v_DHLAPI12ProduktKennung = txt_DHL_Kennung.Text
        End Select
    End Sub

    ''' <summary>
    ''' Unlike the text handlers, there is no empty guard: every check change is stored in the
    ''' current slot, including the one the loader triggers.
    ''' </summary>
    Private Sub chkDHLProdaktiv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDHLProdaktiv.CheckedChanged
        Select Case cmbDHLVersandarten.SelectedItem("id")
            Case "DHLAPI1"
                selectedProfile.v_DHLAPI1Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI2"
                selectedProfile.v_DHLAPI2Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI3"
                selectedProfile.v_DHLAPI3Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI4"
                selectedProfile.v_DHLAPI4Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI5"
                selectedProfile.v_DHLAPI5Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI6"
                selectedProfile.v_DHLAPI6Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI7"
                selectedProfile.v_DHLAPI7Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI8"
                selectedProfile.v_DHLAPI8Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI9"
                selectedProfile.v_DHLAPI9Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI10"
                selectedProfile.v_DHLAPI10Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI11"
                selectedProfile.v_DHLAPI11Chk = chkDHLProdaktiv.Checked
            Case "DHLAPI12"
                selectedProfile.v_DHLAPI12Chk = chkDHLProdaktiv.Checked
        End Select
    End Sub

    ''' <summary>
    ''' The slot's shipment types are rebuilt from all currently checked items each time the
    ''' selection changes, and after a check change of the highlighted item (queued by ItemCheck).
    ''' </summary>
    Private Sub clbVersandartDHL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clbVersandartDHL.SelectedIndexChanged
        ' CheckedItems is read at the moment this runs. When the call is queued from ItemCheck, it
        ' therefore sees the check state after the pending change.
        Select Case cmbDHLVersandarten.SelectedItem("id")
            Case "DHLAPI1"
                selectedProfile.v_DHLAPI1Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI2"
                selectedProfile.v_DHLAPI2Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI3"
                selectedProfile.v_DHLAPI3Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI4"
                selectedProfile.v_DHLAPI4Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI5"
                selectedProfile.v_DHLAPI5Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI6"
                selectedProfile.v_DHLAPI6Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI7"
                selectedProfile.v_DHLAPI7Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI8"
                selectedProfile.v_DHLAPI8Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI9"
                selectedProfile.v_DHLAPI9Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI10"
                selectedProfile.v_DHLAPI10Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI11"
                selectedProfile.v_DHLAPI11Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
            Case "DHLAPI12"
                selectedProfile.v_DHLAPI12Versandart = GetVersandarray(clbVersandartDHL.CheckedItems)
        End Select

        ' These five controls show the options of the one highlighted shipment type, looked up by
        ' its "Text" column through the profile's methods, not those of all checked types. They
        ' are refreshed on every call, including the queued call after a check change.
        chkDHLNachnahme.Checked = selectedProfile.GetDHLNachnahme(clbVersandartDHL.SelectedItem("Text"))
        chkDHLNachnahmeAddFee.Checked = selectedProfile.GetDHLNachnahmeaddfee(clbVersandartDHL.SelectedItem("Text"))
        chkDHLSperrgut.Checked = selectedProfile.GetDHLSperrgut(clbVersandartDHL.SelectedItem("Text"))
        chkDHLPremium.Checked = selectedProfile.GetDHLPremium(clbVersandartDHL.SelectedItem("Text"))
        ' The profile's fee is assigned to the NumericUpDown as it is. A value outside the
        ' control's Minimum to Maximum range is not clamped here.
        NumDHLNachnahmegeb.Value = selectedProfile.GetDHLNachnahmegebühr(clbVersandartDHL.SelectedItem("Text"))
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the checked list's CheckedItems collection takes the new state.
    ''' Rebuilding the array directly here would miss the item being toggled, so the rebuild is
    ''' handed to QueueStore with the store routine to run afterwards.
    ''' </summary>
    Private Sub clbVersandartDHL_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbVersandartDHL.ItemCheck
        QueueStore(clbVersandartDHL, e, AddressOf clbVersandartDHL_SelectedIndexChanged)
    End Sub

    Private Sub cmbPrinter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDHLPrinter.SelectedIndexChanged
        ' The selected combo item is stored as the profile's DHL label printer, for every
        ' selection change.
        selectedProfile.v_DHL_Labelprinter = cmbDHLPrinter.SelectedItem
    End Sub

    Private Sub chkPrintlabelDHL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintlabelDHL.CheckedChanged
        ' The printer combo is usable only while label printing is on. Turning printing off
        ' disables the combo but keeps the stored printer in the profile.
        cmbDHLPrinter.Enabled = chkPrintlabelDHL.Checked
        selectedProfile.v_DHL_PrintLabel = chkPrintlabelDHL.Checked
    End Sub

End Class
