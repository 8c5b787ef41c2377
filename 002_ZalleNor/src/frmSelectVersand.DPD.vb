Imports Newtonsoft.Json

Partial Public Class frmSelectVersand
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the chosen slot into the shared controls. The combo's selection has already changed
    ''' when this runs. So the CheckedChanged and TextChanged handlers fired by these assignments
    ''' write the same values back into this slot, not into the previous one.
    ''' </summary>
    Private Sub cmbDPDVersandarten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDPDVersandarten.SelectedIndexChanged

        ' The late-bound lookup needs the selected item to expose an "id" member, and it fails
        ' when nothing is selected. An id with no case leaves the controls showing the previous
        ' slot's values.
        Select Case cmbDPDVersandarten.SelectedItem("id")

            ' Each branch sets the flag first, then the method list, then the code. The combo
            ' already reports this slot, so every change event these assignments set off stores
            ' into this slot. For example, moving from DPD1 (active) to DPD2 (inactive) clears the
            ' box, and chkDPDProdaktiv_CheckedChanged writes False back into v_DPD2Chk, which
            ' already held False.
            Case "DPD1"
                ' A CheckBox raises CheckedChanged only when the value actually differs. Moving
                ' between two slots with the same flag therefore writes nothing back.
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD1Chk
                ' Any ItemCheck raised while SetVersandarray fills the list reaches
                ' clbVersandartDPD_ItemCheck. That handler passes
                ' clbVersandartDPD_SelectedIndexChanged to QueueStore. The list handler then
                ' stores the checked set into this same slot and also resets ChkDPDFood from the
                ' highlighted method.
                SetVersandarray(selectedProfile.v_DPD1Versandart, Me.clbVersandartDPD)
                ' The text is assigned last. When it differs from the box,
                ' txt_DPD_Kennung_TextChanged stores the same string back into
                ' v_DPD1ProduktKennung.
                txt_DPD_Kennung.Text = selectedProfile.v_DPD1ProduktKennung

            ' Every branch must use the fields whose number matches its id. If Case "DPD2" read
            ' the DPD3 fields, it would show slot 3's values, and the change handlers would then
            ' copy them into slot 2.
            Case "DPD2"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD2Chk
                SetVersandarray(selectedProfile.v_DPD2Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD2ProduktKennung

            ' The id must match a case as a whole string. An id such as "DPD03" or " DPD3" falls
            ' through every case.
            Case "DPD3"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD3Chk
                SetVersandarray(selectedProfile.v_DPD3Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD3ProduktKennung
            Case "DPD4"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD4Chk
                SetVersandarray(selectedProfile.v_DPD4Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD4ProduktKennung
            Case "DPD5"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD5Chk
                SetVersandarray(selectedProfile.v_DPD5Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD5ProduktKennung
            Case "DPD6"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD6Chk
                SetVersandarray(selectedProfile.v_DPD6Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD6ProduktKennung
            Case "DPD7"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD7Chk
                SetVersandarray(selectedProfile.v_DPD7Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD7ProduktKennung
            Case "DPD8"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD8Chk
                SetVersandarray(selectedProfile.v_DPD8Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD8ProduktKennung
            Case "DPD9"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD9Chk
                SetVersandarray(selectedProfile.v_DPD9Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD9ProduktKennung
            ' From here the numbers pass nine. The cases are whole-string matches, so "DPD1" never
            ' catches "DPD10".
            Case "DPD10"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD10Chk
                SetVersandarray(selectedProfile.v_DPD10Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD10ProduktKennung
            Case "DPD11"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD11Chk
                SetVersandarray(selectedProfile.v_DPD11Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD11ProduktKennung
            Case "DPD12"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD12Chk
                SetVersandarray(selectedProfile.v_DPD12Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD12ProduktKennung
            Case "DPD13"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD13Chk
                SetVersandarray(selectedProfile.v_DPD13Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD13ProduktKennung
            Case "DPD14"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD14Chk
                SetVersandarray(selectedProfile.v_DPD14Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD14ProduktKennung
            Case "DPD15"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD15Chk
                SetVersandarray(selectedProfile.v_DPD15Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD15ProduktKennung
            ' DPD16 is the last slot. Adding DPD17 needs its fields on the profile and a branch in
            ' each of the four handlers in this file that switch on the DPD id: this one, the list
            ' handler, the flag handler and the code handler.
            Case "DPD16"
                chkDPDProdaktiv.Checked = selectedProfile.v_DPD16Chk
                SetVersandarray(selectedProfile.v_DPD16Versandart, Me.clbVersandartDPD)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD16ProduktKennung
        End Select

    End Sub

    ''' <summary>
    ''' ItemCheck is raised before the new check state is applied. CheckedItems here still holds the
    ''' old set, so storing it now would drop the click that raised the event.
    ''' </summary>
    Private Sub clbVersandartDPD_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbVersandartDPD.ItemCheck
        ' The list handler is passed by address rather than called here, so the store can run
        ' after the state change and not before it.
        QueueStore(clbVersandartDPD, e, AddressOf clbVersandartDPD_SelectedIndexChanged)
    End Sub

    ''' <summary>
    ''' Fires when the highlighted method changes. It then stores the whole checked set for the
    ''' current slot, not just the highlighted item. Toggling the check of the item that is already
    ''' selected does not raise this event, so the ItemCheck handler queues a call to it.
    ''' </summary>
    Private Sub clbVersandartDPD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles clbVersandartDPD.SelectedIndexChanged

        ' The slot is read from the combo, not the list. Checking methods therefore always writes
        ' to the slot the combo shows. An id without a case stores nothing but still reaches the
        ' food line below.
        Select Case cmbDPDVersandarten.SelectedItem("id")

            Case "DPD1"
                ' The slot's method list is replaced, not merged. With nothing checked, the slot
                ' gets GetVersandarray's result for an empty CheckedItems collection, and the
                ' previous list is gone.
                selectedProfile.v_DPD1Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                ' Re-reads the code from the profile. TextChanged already keeps the box and the
                ' field equal, so this only restores the stored value.
                txt_DPD_Kennung.Text = selectedProfile.v_DPD1ProduktKennung
            Case "DPD2"
                selectedProfile.v_DPD2Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD2ProduktKennung
            Case "DPD3"
                selectedProfile.v_DPD3Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD3ProduktKennung
            Case "DPD4"
                selectedProfile.v_DPD4Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD4ProduktKennung
            Case "DPD5"
                selectedProfile.v_DPD5Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD5ProduktKennung
            Case "DPD6"
                selectedProfile.v_DPD6Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD6ProduktKennung
            Case "DPD7"
                selectedProfile.v_DPD7Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD7ProduktKennung
            Case "DPD8"
                selectedProfile.v_DPD8Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD8ProduktKennung
            Case "DPD9"
                selectedProfile.v_DPD9Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD9ProduktKennung
            Case "DPD10"
                selectedProfile.v_DPD10Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD10ProduktKennung
            Case "DPD11"
                selectedProfile.v_DPD11Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD11ProduktKennung
            Case "DPD12"
                selectedProfile.v_DPD12Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD12ProduktKennung
            Case "DPD13"
                selectedProfile.v_DPD13Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD13ProduktKennung
            Case "DPD14"
                selectedProfile.v_DPD14Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD14ProduktKennung
            Case "DPD15"
                selectedProfile.v_DPD15Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD15ProduktKennung
            ' This is the last DPD branch. Like the others, it overwrites the method list and then
            ' reloads the code box from the same slot.
            Case "DPD16"
                selectedProfile.v_DPD16Versandart = GetVersandarray(clbVersandartDPD.CheckedItems)
                txt_DPD_Kennung.Text = selectedProfile.v_DPD16ProduktKennung
        End Select

        ' This runs for every slot, even when no case matched. The food flag follows the "Text"
        ' member of the highlighted method, not the set of checked methods. If nothing is
        ' selected, SelectedItem is Nothing and the late-bound lookup fails.
        ChkDPDFood.Checked = selectedProfile.GetDPDFood(CStr(clbVersandartDPD.SelectedItem("Text")))
    End Sub

    ''' <summary>
    ''' Stores the flag only into the slot the combo box currently shows. When the combo handler
    ''' sets Checked while loading a slot, this writes the loaded value back unchanged.
    ''' </summary>
    Private Sub chkDPDProdaktiv_CheckedChanged(sender As Object, e As EventArgs) Handles chkDPDProdaktiv.CheckedChanged


        ' No other control is touched here, so storing the flag sets off no further events. Its
        ' only effect is the profile field.
        Select Case cmbDPDVersandarten.SelectedItem("id")

            Case "DPD1"
                ' The value goes into selectedProfile at once. There is no commit step, so after a
                ' switch to another slot the change stays in the profile.
                selectedProfile.v_DPD1Chk = chkDPDProdaktiv.Checked
            Case "DPD2"
                selectedProfile.v_DPD2Chk = chkDPDProdaktiv.Checked
            Case "DPD3"
                selectedProfile.v_DPD3Chk = chkDPDProdaktiv.Checked
            Case "DPD4"
                selectedProfile.v_DPD4Chk = chkDPDProdaktiv.Checked
            Case "DPD5"
                selectedProfile.v_DPD5Chk = chkDPDProdaktiv.Checked
            Case "DPD6"
                selectedProfile.v_DPD6Chk = chkDPDProdaktiv.Checked
            Case "DPD7"
                selectedProfile.v_DPD7Chk = chkDPDProdaktiv.Checked
            Case "DPD8"
                selectedProfile.v_DPD8Chk = chkDPDProdaktiv.Checked
            Case "DPD9"
                selectedProfile.v_DPD9Chk = chkDPDProdaktiv.Checked
            Case "DPD10"
                selectedProfile.v_DPD10Chk = chkDPDProdaktiv.Checked
            Case "DPD11"
                selectedProfile.v_DPD11Chk = chkDPDProdaktiv.Checked
            Case "DPD12"
                selectedProfile.v_DPD12Chk = chkDPDProdaktiv.Checked
            Case "DPD13"
                selectedProfile.v_DPD13Chk = chkDPDProdaktiv.Checked
            Case "DPD14"
                selectedProfile.v_DPD14Chk = chkDPDProdaktiv.Checked
            Case "DPD15"
                selectedProfile.v_DPD15Chk = chkDPDProdaktiv.Checked
            ' A box toggled while the combo shows an id without a case changes only the control.
            ' No profile field is written.
            Case "DPD16"
                selectedProfile.v_DPD16Chk = chkDPDProdaktiv.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Fires on every edit, so the slot's code is kept current without a separate save step. It
    ''' also fires when the combo or list handler assigns the text, writing the same value back into
    ''' the same slot.
    ''' </summary>
    Private Sub txt_DPD_Kennung_TextChanged(sender As Object, e As EventArgs) Handles txt_DPD_Kennung.TextChanged

        ' TextChanged fires for each edit. Typing "AB" into an empty box stores "A" and then "AB",
        ' so the field ends with the final text. Deleting every character stores an empty string.
        Select Case cmbDPDVersandarten.SelectedItem("id")

            Case "DPD1"
                ' This also runs when the list handler re-reads the code. The text is unchanged
                ' then, so the field keeps its value.
                selectedProfile.v_DPD1ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD2"
                selectedProfile.v_DPD2ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD3"
                selectedProfile.v_DPD3ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD4"
                selectedProfile.v_DPD4ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD5"
                selectedProfile.v_DPD5ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD6"
                selectedProfile.v_DPD6ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD7"
                selectedProfile.v_DPD7ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD8"
                selectedProfile.v_DPD8ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD9"
                selectedProfile.v_DPD9ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD10"
                selectedProfile.v_DPD10ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD11"
                selectedProfile.v_DPD11ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD12"
                selectedProfile.v_DPD12ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD13"
                selectedProfile.v_DPD13ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD14"
                selectedProfile.v_DPD14ProduktKennung = txt_DPD_Kennung.Text
            Case "DPD15"
                selectedProfile.v_DPD15ProduktKennung = txt_DPD_Kennung.Text
            ' This handler reads only cmbDPDVersandarten. Ids without a case here, such as the UPS
            ' ids of the other combo, store nothing.
            Case "DPD16"
                selectedProfile.v_DPD16ProduktKennung = txt_DPD_Kennung.Text
        End Select
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the DPD handler, but only UPS1 to UPS14 have cases. Any other id
    ''' leaves the UPS controls showing the previous slot's values.
    ''' </summary>
    Private Sub cmbUPSVersandarten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUPSVersandarten.SelectedIndexChanged

        ' The UPS slots are loaded in the same order as the DPD slots: flag, then method list,
        ' then code. The UPS combo already reports the new slot, so any handler tied to the UPS
        ' controls that reads it sees the slot being loaded.
        Select Case cmbUPSVersandarten.SelectedItem("id")


            ' These branches read only the UPS fields and write only the UPS controls. A UPS id
            ' never changes the DPD slots or their shared controls.
            Case "UPS1"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS1Chk
                SetVersandarray(selectedProfile.v_UPS1Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS1ProduktKennung
            Case "UPS2"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS2Chk
                SetVersandarray(selectedProfile.v_UPS2Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS2ProduktKennung
            Case "UPS3"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS3Chk
                SetVersandarray(selectedProfile.v_UPS3Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS3ProduktKennung
            Case "UPS4"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS4Chk
                SetVersandarray(selectedProfile.v_UPS4Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS4ProduktKennung
            Case "UPS5"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS5Chk
                SetVersandarray(selectedProfile.v_UPS5Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS5ProduktKennung
            Case "UPS6"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS6Chk
                SetVersandarray(selectedProfile.v_UPS6Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS6ProduktKennung
            Case "UPS7"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS7Chk
                SetVersandarray(selectedProfile.v_UPS7Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS7ProduktKennung
            Case "UPS8"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS8Chk
                SetVersandarray(selectedProfile.v_UPS8Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS8ProduktKennung
            Case "UPS9"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS9Chk
                SetVersandarray(selectedProfile.v_UPS9Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS9ProduktKennung
            Case "UPS10"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS10Chk
                SetVersandarray(selectedProfile.v_UPS10Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS10ProduktKennung
            Case "UPS11"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS11Chk
                SetVersandarray(selectedProfile.v_UPS11Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS11ProduktKennung
            Case "UPS12"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS12Chk
                SetVersandarray(selectedProfile.v_UPS12Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS12ProduktKennung
            Case "UPS13"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS13Chk
                SetVersandarray(selectedProfile.v_UPS13Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS13ProduktKennung
            ' UPS14 is the last case, two fewer than the sixteen DPD slots. The UPS and DPD
            ' controls are separate, so the counts need not match. A new UPS slot needs its own
            ' branch here.
            Case "UPS14"
                chkUPSProdaktiv.Checked = selectedProfile.v_UPS14Chk
                SetVersandarray(selectedProfile.v_UPS14Versandart, Me.clbVersandartUPS)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS14ProduktKennung

        End Select
    End Sub

End Class
