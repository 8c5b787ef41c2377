' Edits the GLS settings of selectedProfile through form controls that are shared by 27 numbered
' GLS product slots. Choosing a slot in cmbGLSVersandarten loads that slot's active flag, checked
' shipping methods and product identifier into the shared controls. Later edits to the flag and
' the checked list are written back to whichever slot is selected at that moment. Separately, each
' shipping method in the list has an incoterm that is shown in Cmb_GLS_Incoterm when the method is
' selected and stored back when that combo changes. A few slot-independent GLS options are stored
' directly on every change.
Imports ZalleNor.My.Resources
Imports Microsoft.VisualBasic.FileIO
Imports Newtonsoft.Json
Imports System.Text.Encoding

Partial Public Class frmSelectVersand
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies one slot's stored values into the shared controls. Assigning chkGLSProdaktiv.Checked
    ''' raises chkGLSProdaktiv_CheckedChanged whenever the value differs. SelectedItem already
    ''' points at the new slot by then, so that handler writes the just-loaded value back to the
    ''' same slot and does not overwrite the previous slot.
    ''' </summary>
    Private Sub cmbGLSVersandarten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGLSVersandarten.SelectedIndexChanged

        ' The "id" of the combo item chooses the slot. An id outside GLS1 to GLS27 matches no
        ' case, so the controls keep the previous slot's values.
        Select Case cmbGLSVersandarten.SelectedItem("id")
            Case "GLS1"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS1Chk
                SetVersandarray(selectedProfile.v_GLS1Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS1ProduktKennung
            Case "GLS2"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS2Chk
                SetVersandarray(selectedProfile.v_GLS2Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS2ProduktKennung
            Case "GLS3"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS3Chk
                SetVersandarray(selectedProfile.v_GLS3Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS3ProduktKennung
            Case "GLS4"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS4Chk
                SetVersandarray(selectedProfile.v_GLS4Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS4ProduktKennung
            Case "GLS5"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS5Chk
                SetVersandarray(selectedProfile.v_GLS5Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS5ProduktKennung
            Case "GLS6"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS6Chk
                SetVersandarray(selectedProfile.v_GLS6Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS6ProduktKennung
            Case "GLS7"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS7Chk
                SetVersandarray(selectedProfile.v_GLS7Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS7ProduktKennung
            Case "GLS8"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS8Chk
                SetVersandarray(selectedProfile.v_GLS8Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS8ProduktKennung
            Case "GLS9"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS9Chk
                SetVersandarray(selectedProfile.v_GLS9Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS9ProduktKennung
            Case "GLS10"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS10Chk
                SetVersandarray(selectedProfile.v_GLS10Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS10ProduktKennung
            Case "GLS11"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS11Chk
                SetVersandarray(selectedProfile.v_GLS11Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS11ProduktKennung
            Case "GLS12"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS12Chk
                SetVersandarray(selectedProfile.v_GLS12Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS12ProduktKennung
            ' Only this slot sets the identifier text before the checked list is loaded. The other
            ' slots load the list first.
            Case "GLS13"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS13Chk
                txt_GLS_Kennung.Text = selectedProfile.v_GLS13ProduktKennung
                SetVersandarray(selectedProfile.v_GLS13Versandart, clbVersandartGLS)

            Case "GLS14"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS14Chk
                SetVersandarray(selectedProfile.v_GLS14Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS14ProduktKennung
            Case "GLS15"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS15Chk
                SetVersandarray(selectedProfile.v_GLS15Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS15ProduktKennung
            Case "GLS16"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS16Chk
                SetVersandarray(selectedProfile.v_GLS16Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS16ProduktKennung
            Case "GLS17"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS17Chk
                SetVersandarray(selectedProfile.v_GLS17Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS17ProduktKennung
            Case "GLS18"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS18Chk
                SetVersandarray(selectedProfile.v_GLS18Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS18ProduktKennung
            Case "GLS19"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS19Chk
                SetVersandarray(selectedProfile.v_GLS19Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS19ProduktKennung
            Case "GLS20"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS20Chk
                SetVersandarray(selectedProfile.v_GLS20Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS20ProduktKennung
            Case "GLS21"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS21Chk
                SetVersandarray(selectedProfile.v_GLS21Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS21ProduktKennung
            Case "GLS22"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS22Chk
                SetVersandarray(selectedProfile.v_GLS22Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS22ProduktKennung
            Case "GLS23"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS23Chk
                SetVersandarray(selectedProfile.v_GLS23Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS23ProduktKennung
            Case "GLS24"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS24Chk
                SetVersandarray(selectedProfile.v_GLS24Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS24ProduktKennung
            Case "GLS25"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS25Chk
                SetVersandarray(selectedProfile.v_GLS25Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS25ProduktKennung
            Case "GLS26"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS26Chk
                SetVersandarray(selectedProfile.v_GLS26Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS26ProduktKennung
            Case "GLS27"
                chkGLSProdaktiv.Checked = selectedProfile.v_GLS27Chk
                SetVersandarray(selectedProfile.v_GLS27Versandart, clbVersandartGLS)
                txt_GLS_Kennung.Text = selectedProfile.v_GLS27ProduktKennung
        End Select
    End Sub

    ''' <summary>
    ''' Stores the active flag for the slot that is currently selected in cmbGLSVersandarten. The
    ''' flag therefore belongs to whichever slot was last chosen, including during the load above.
    ''' </summary>
    Private Sub chkGLSProdaktiv_CheckedChanged(sender As Object, e As EventArgs) Handles chkGLSProdaktiv.CheckedChanged
        ' The case list must match the one in cmbGLSVersandarten_SelectedIndexChanged, or a slot
        ' can be loaded but not saved.
        Select Case cmbGLSVersandarten.SelectedItem("id")
            Case "GLS1"
                selectedProfile.v_GLS1Chk = chkGLSProdaktiv.Checked
            Case "GLS2"
                selectedProfile.v_GLS2Chk = chkGLSProdaktiv.Checked
            Case "GLS3"
                selectedProfile.v_GLS3Chk = chkGLSProdaktiv.Checked
            Case "GLS4"
                selectedProfile.v_GLS4Chk = chkGLSProdaktiv.Checked
            Case "GLS5"
                selectedProfile.v_GLS5Chk = chkGLSProdaktiv.Checked
            Case "GLS6"
                selectedProfile.v_GLS6Chk = chkGLSProdaktiv.Checked
            Case "GLS7"
                selectedProfile.v_GLS7Chk = chkGLSProdaktiv.Checked
            Case "GLS8"
                selectedProfile.v_GLS8Chk = chkGLSProdaktiv.Checked
            Case "GLS9"
                selectedProfile.v_GLS9Chk = chkGLSProdaktiv.Checked
            Case "GLS10"
                selectedProfile.v_GLS10Chk = chkGLSProdaktiv.Checked
            Case "GLS11"
                selectedProfile.v_GLS11Chk = chkGLSProdaktiv.Checked
            Case "GLS12"
                selectedProfile.v_GLS12Chk = chkGLSProdaktiv.Checked
            Case "GLS13"
                selectedProfile.v_GLS13Chk = chkGLSProdaktiv.Checked
            Case "GLS14"
                selectedProfile.v_GLS14Chk = chkGLSProdaktiv.Checked
            Case "GLS15"
                selectedProfile.v_GLS15Chk = chkGLSProdaktiv.Checked
            Case "GLS16"
                selectedProfile.v_GLS16Chk = chkGLSProdaktiv.Checked
            Case "GLS17"
                selectedProfile.v_GLS17Chk = chkGLSProdaktiv.Checked
            Case "GLS18"
                selectedProfile.v_GLS18Chk = chkGLSProdaktiv.Checked
            Case "GLS19"
                selectedProfile.v_GLS19Chk = chkGLSProdaktiv.Checked
            Case "GLS20"
                selectedProfile.v_GLS20Chk = chkGLSProdaktiv.Checked
            Case "GLS21"
                selectedProfile.v_GLS21Chk = chkGLSProdaktiv.Checked
            Case "GLS22"
                selectedProfile.v_GLS22Chk = chkGLSProdaktiv.Checked
            Case "GLS23"
                selectedProfile.v_GLS23Chk = chkGLSProdaktiv.Checked
            Case "GLS24"
                selectedProfile.v_GLS24Chk = chkGLSProdaktiv.Checked
            Case "GLS25"
                selectedProfile.v_GLS25Chk = chkGLSProdaktiv.Checked
            Case "GLS26"
                selectedProfile.v_GLS26Chk = chkGLSProdaktiv.Checked
            Case "GLS27"
                selectedProfile.v_GLS27Chk = chkGLSProdaktiv.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Runs both when the user selects a list item and as the deferred callback from
    ''' clbVersandartGLS_ItemCheck. Each call replaces the slot's whole shipping-method list with
    ''' the items checked now, rather than adding or removing a single entry.
    ''' </summary>
    Private Sub clbVersandartGLS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles clbVersandartGLS.SelectedIndexChanged

        ' Unchecking every item stores whatever GetVersandarray returns for an empty CheckedItems
        ' collection.
        Select Case cmbGLSVersandarten.SelectedItem("id")
            Case "GLS1"
                selectedProfile.v_GLS1Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS2"
                selectedProfile.v_GLS2Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS3"
                selectedProfile.v_GLS3Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS4"
                selectedProfile.v_GLS4Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS5"
                selectedProfile.v_GLS5Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS6"
                selectedProfile.v_GLS6Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS7"
                selectedProfile.v_GLS7Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS8"
                selectedProfile.v_GLS8Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS9"
                selectedProfile.v_GLS9Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS10"
                selectedProfile.v_GLS10Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS11"
                selectedProfile.v_GLS11Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS12"
                selectedProfile.v_GLS12Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS13"
                selectedProfile.v_GLS13Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS14"
                selectedProfile.v_GLS14Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS15"
                selectedProfile.v_GLS15Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS16"
                selectedProfile.v_GLS16Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS17"
                selectedProfile.v_GLS17Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS18"
                selectedProfile.v_GLS18Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS19"
                selectedProfile.v_GLS19Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS20"
                selectedProfile.v_GLS20Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS21"
                selectedProfile.v_GLS21Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS22"
                selectedProfile.v_GLS22Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS23"
                selectedProfile.v_GLS23Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS24"
                selectedProfile.v_GLS24Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS25"
                selectedProfile.v_GLS25Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS26"
                selectedProfile.v_GLS26Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
            Case "GLS27"
                selectedProfile.v_GLS27Versandart = GetVersandarray(clbVersandartGLS.CheckedItems)
        End Select
        ' The incoterm lookup needs a highlighted item. A list with checks but no selected index
        ' skips it, so Cmb_GLS_Incoterm keeps its current value.
        If clbVersandartGLS.SelectedIndex > -1 Then
            ' The stored option is turned into a string and matched with FindString, which returns
            ' the first item whose text starts with that string, ignoring case. With no match,
            ' FindString gives -1 and the combo is cleared. Changing the index raises
            ' Cmb_GLS_Incoterm_SelectedIndexChanged, which writes the same value back for this
            ' method.
            Cmb_GLS_Incoterm.SelectedIndex = Cmb_GLS_Incoterm.FindString(selectedProfile.GetGLSIncotermOptions(clbVersandartGLS.SelectedItem("Text")).ToString)
        End If

    End Sub

    ''' <summary>
    ''' ItemCheck is raised before the item's check state changes, so CheckedItems still shows the
    ''' old state at this point. The store handler is therefore handed to QueueStore instead of
    ''' being called directly.
    ''' </summary>
    Private Sub clbVersandartGLS_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbVersandartGLS.ItemCheck
        QueueStore(clbVersandartGLS, e, AddressOf clbVersandartGLS_SelectedIndexChanged)
    End Sub

    ''' <summary>
    ''' Stores the chosen incoterm for the shipping method that is highlighted in clbVersandartGLS.
    ''' It is stored per method, not per GLS slot.
    ''' </summary>
    Private Sub Cmb_GLS_Incoterm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_GLS_Incoterm.SelectedIndexChanged
        ' Both a selected incoterm and a selected method are required. Clearing the combo, as
        ' happens after a failed FindString above, stores nothing.
        If Cmb_GLS_Incoterm.SelectedIndex > -1 AndAlso clbVersandartGLS.SelectedIndex > -1 Then

            Dim s As Profile.GLSVersandartoptionen
            ' SelectedItem is converted to text and parsed as an incotermvalues name or number,
            ' case-sensitively. If parsing fails, incoterm is left at the enum's default value and
            ' is still stored below.
            [Enum].TryParse(Of GLSData.incotermvalues)(Cmb_GLS_Incoterm.SelectedItem, s.incoterm)
            ' The method's item text is the same value that GetGLSIncotermOptions receives when
            ' loading, so the stored option pairs with the later lookup.
            s.LwVersandart = clbVersandartGLS.SelectedItem("Text")
            selectedProfile.SetGLSIncotermOptions = s
        End If
    End Sub

    ''' <summary>
    ''' Slot-independent setting, stored on every toggle.
    ''' </summary>
    Private Sub chkShipItApi_CheckedChanged(sender As Object, e As EventArgs) Handles chkShipItApi.CheckedChanged
        selectedProfile.v_GLS_ShipItApi = chkShipItApi.Checked
    End Sub

    ''' <summary>
    ''' Stores the selected printer item as it is, whichever GLS slot is active.
    ''' </summary>
    Private Sub cmbPrinterGLS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGLSPrinter.SelectedIndexChanged
        selectedProfile.v_GLS_Labelprinter = cmbGLSPrinter.SelectedItem
    End Sub

    ''' <summary>
    ''' Label printing and printer choice belong together, so the printer combo can be used only
    ''' while printing is on. The stored printer is kept when printing is turned off.
    ''' </summary>
    Private Sub chkPrintlabelGLS_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintlabelGLS.CheckedChanged
        cmbGLSPrinter.Enabled = chkPrintlabelGLS.Checked
        selectedProfile.v_GLS_PrintLabel = chkPrintlabelGLS.Checked
    End Sub

    ''' <summary>
    ''' Slot-independent setting, stored directly on every toggle.
    ''' </summary>
    Private Sub chkGLSEinzelPaketeGewicht_CheckedChanged(sender As Object, e As EventArgs) Handles chkGLSEinzelPaketeGewicht.CheckedChanged
        selectedProfile.v_GLS_GLSEinzelPaketeGewicht = chkGLSEinzelPaketeGewicht.Checked
    End Sub

End Class
