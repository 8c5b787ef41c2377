' Keeps the editable profile in selectedProfile in step with the controls of a shipping settings
' form. Most handlers copy a control's new state into a profile field the moment it changes, and
' OK_Click copies the rest and writes the profile out. The per-slot groups (ids UPS1 to UPS14,
' EXP1 and EXP2) share one checklist, one active checkbox and one Kennung text box, and each
' handler picks the profile fields by the id of the slot now selected in the matching combo.
' Checklist edits take the path ItemCheck, QueueStore, a deferred SelectedIndexChanged handler,
' then GetVersandarray. A slot is loaded back into the shared checklist through SetVersandarray.
Partial Public Class frmSelectVersand
    Inherits Form


    ''' <summary>
    ''' Saves the checklist into the UPS slot named by cmbUPSVersandarten and then shows that slot's
    ''' Kennung, so the combo must already point at the slot being edited. Besides selection
    ''' changes, it also runs through QueueStore after the highlighted item is toggled.
    ''' </summary>
    Private Sub clbVersandartUPS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles clbVersandartUPS.SelectedIndexChanged

        ' The id is read late-bound from the selected combo item. An id outside UPS1 to UPS14
        ' matches no case, so nothing is stored and the text box keeps its old text.
        Select Case cmbUPSVersandarten.SelectedItem("id")
            Case "UPS1"
                selectedProfile.v_UPS1Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                ' Setting the text raises txt_UPS_Kennung_TextChanged only if the text differs.
                ' That handler writes the value back into the same slot, so the profile ends up
                ' unchanged.
                txt_UPS_Kennung.Text = selectedProfile.v_UPS1ProduktKennung
            Case "UPS2"
                selectedProfile.v_UPS2Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS2ProduktKennung
            Case "UPS3"
                selectedProfile.v_UPS3Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS3ProduktKennung
            Case "UPS4"
                selectedProfile.v_UPS4Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS4ProduktKennung
            Case "UPS5"
                selectedProfile.v_UPS5Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS5ProduktKennung
            Case "UPS6"
                selectedProfile.v_UPS6Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS6ProduktKennung
            Case "UPS7"
                selectedProfile.v_UPS7Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS7ProduktKennung
            Case "UPS8"
                selectedProfile.v_UPS8Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS8ProduktKennung
            Case "UPS9"
                selectedProfile.v_UPS9Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS9ProduktKennung
            Case "UPS10"
                selectedProfile.v_UPS10Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS10ProduktKennung
            Case "UPS11"
                selectedProfile.v_UPS11Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS11ProduktKennung
            Case "UPS12"
                selectedProfile.v_UPS12Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS12ProduktKennung
            Case "UPS13"
                selectedProfile.v_UPS13Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS13ProduktKennung
            Case "UPS14"
                selectedProfile.v_UPS14Versandart = GetVersandarray(clbVersandartUPS.CheckedItems)
                txt_UPS_Kennung.Text = selectedProfile.v_UPS14ProduktKennung

        End Select

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the new check state is applied, so storing CheckedItems here would
    ''' save the old state. QueueStore defers the store until after the change.
    ''' </summary>
    Private Sub clbVersandartUPS_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbVersandartUPS.ItemCheck
        QueueStore(clbVersandartUPS, e, AddressOf clbVersandartUPS_SelectedIndexChanged)
    End Sub

    ''' <summary>
    ''' Stores the active flag of the UPS slot now selected. Setting Checked from code raises this
    ''' handler too, and it then writes into whatever slot the combo shows at that moment.
    ''' </summary>
    Private Sub chkUPSProdaktiv_CheckedChanged(sender As Object, e As EventArgs) Handles chkUPSProdaktiv.CheckedChanged
        Select Case cmbUPSVersandarten.SelectedItem("id")

            Case "UPS1"
                selectedProfile.v_UPS1Chk = chkUPSProdaktiv.Checked
            Case "UPS2"
                selectedProfile.v_UPS2Chk = chkUPSProdaktiv.Checked
            Case "UPS3"
                selectedProfile.v_UPS3Chk = chkUPSProdaktiv.Checked
            Case "UPS4"
                selectedProfile.v_UPS4Chk = chkUPSProdaktiv.Checked
            Case "UPS5"
                selectedProfile.v_UPS5Chk = chkUPSProdaktiv.Checked
            Case "UPS6"
                selectedProfile.v_UPS6Chk = chkUPSProdaktiv.Checked
            Case "UPS7"
                selectedProfile.v_UPS7Chk = chkUPSProdaktiv.Checked
            Case "UPS8"
                selectedProfile.v_UPS8Chk = chkUPSProdaktiv.Checked
            Case "UPS9"
                selectedProfile.v_UPS9Chk = chkUPSProdaktiv.Checked
            Case "UPS10"
                selectedProfile.v_UPS10Chk = chkUPSProdaktiv.Checked
            Case "UPS11"
                selectedProfile.v_UPS11Chk = chkUPSProdaktiv.Checked
            Case "UPS12"
                selectedProfile.v_UPS12Chk = chkUPSProdaktiv.Checked
            Case "UPS13"
                selectedProfile.v_UPS13Chk = chkUPSProdaktiv.Checked
            Case "UPS14"
                selectedProfile.v_UPS14Chk = chkUPSProdaktiv.Checked


        End Select
    End Sub

    ''' <summary>
    ''' Every keystroke writes the whole text into the selected slot's ProduktKennung. When the
    ''' combo switches slots, the text box must be filled after the combo changes, or the old text
    ''' lands in the new slot.
    ''' </summary>
    Private Sub txt_UPS_Kennung_TextChanged(sender As Object, e As EventArgs) Handles txt_UPS_Kennung.TextChanged
        Select Case cmbUPSVersandarten.SelectedItem("id")

            Case "UPS1"
                selectedProfile.v_UPS1ProduktKennung = txt_UPS_Kennung.Text

            Case "UPS2"
                selectedProfile.v_UPS2ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS3"
                selectedProfile.v_UPS3ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS4"
                selectedProfile.v_UPS4ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS5"
                selectedProfile.v_UPS5ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS6"
                selectedProfile.v_UPS6ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS7"
                selectedProfile.v_UPS7ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS8"
                selectedProfile.v_UPS8ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS9"
                selectedProfile.v_UPS9ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS10"
                selectedProfile.v_UPS10ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS11"
                selectedProfile.v_UPS11ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS12"
                selectedProfile.v_UPS12ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS13"
                selectedProfile.v_UPS13ProduktKennung = txt_UPS_Kennung.Text


            Case "UPS14"
                selectedProfile.v_UPS14ProduktKennung = txt_UPS_Kennung.Text

        End Select


    End Sub

    ''' <summary>
    ''' Of the EXP slots, only the one with id EXP2 opens a further dialog. Any other selected id
    ''' just shows an info message and changes nothing.
    ''' </summary>
    Private Sub BtnExpErweiterteEinstellungen_Click(sender As Object, e As EventArgs) Handles BtnExpErweiterteEinstellungen.Click
        If cmbEXPVersandarten.SelectedItem("id") = "EXP2" Then
            frmHellmanVersandoptionen.ShowDialog()
        Else
            MessageBox.Show("keine erweiterten Einstellungen nötig", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub

    ''' <summary>
    ''' Stores the selected item object itself, not its index. With nothing selected, SelectedItem
    ''' is Nothing.
    ''' </summary>
    Private Sub cmbPrinterEXP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEXPPrinter.SelectedIndexChanged
        selectedProfile.v_EXP_Labelprinter = cmbEXPPrinter.SelectedItem

    End Sub


    ''' <summary>
    ''' The printer choice can only be edited while label printing is on. Turning printing off keeps
    ''' the stored printer.
    ''' </summary>
    Private Sub chkPrintlabelEXP_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintlabelEXP.CheckedChanged

        cmbEXPPrinter.Enabled = chkPrintlabelEXP.Checked
        selectedProfile.v_EXP_PrintLabel = chkPrintlabelEXP.Checked


    End Sub


    ''' <summary>
    ''' Does the same job as the UPS handler for the two EXP slots. It is reached on a selection
    ''' change or through QueueStore after the highlighted item is toggled.
    ''' </summary>
    Private Sub clbVersandartEXP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles clbVersandartEXP.SelectedIndexChanged

        Select Case cmbEXPVersandarten.SelectedItem("id")
            Case "EXP1"
                selectedProfile.v_EXP1Versandart = GetVersandarray(clbVersandartEXP.CheckedItems)
                txt_EXP_Kennung.Text = selectedProfile.v_EXP1ProduktKennung
            Case "EXP2"
                selectedProfile.v_EXP2Versandart = GetVersandarray(clbVersandartEXP.CheckedItems)
                txt_EXP_Kennung.Text = selectedProfile.v_EXP2ProduktKennung

        End Select

    End Sub

    ''' <summary>
    ''' Defers the EXP store until the toggled check state is in place. The reason is the same as
    ''' for the UPS checklist.
    ''' </summary>
    Private Sub clbVersandartEXP_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbVersandartEXP.ItemCheck
        QueueStore(clbVersandartEXP, e, AddressOf clbVersandartEXP_SelectedIndexChanged)
    End Sub

    ''' <summary>
    ''' Loads the newly selected EXP slot into the shared controls. The order matters: the active
    ''' flag, then the checklist, then the Kennung text. Each assignment fires its own handler,
    ''' which writes the value back into this same slot because the combo already shows it.
    ''' </summary>
    Private Sub cmbEXPVersandarten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEXPVersandarten.SelectedIndexChanged
        Select Case cmbEXPVersandarten.SelectedItem("id")
            Case "EXP1"
                ' The profile value is assigned into the checkbox. chkEXPProdaktiv_CheckedChanged
                ' then stores it unchanged into the now-selected slot.
                chkEXPProdaktiv.Checked = selectedProfile.v_EXP1Chk

                ' SetItemChecked raises ItemCheck, not SelectedIndexChanged, so while the list is
                ' being loaded clbVersandartEXP_ItemCheck at most queues a store of the loaded
                ' values into this same slot.
                SetVersandarray(selectedProfile.v_EXP1Versandart, clbVersandartEXP)
                txt_EXP_Kennung.Text = selectedProfile.v_EXP1ProduktKennung
            Case "EXP2"
                chkEXPProdaktiv.Checked = selectedProfile.v_EXP2Chk

                SetVersandarray(selectedProfile.v_EXP2Versandart, clbVersandartEXP)
                txt_EXP_Kennung.Text = selectedProfile.v_EXP2ProduktKennung

        End Select
    End Sub

    ''' <summary>
    ''' Stores the active flag for EXP1 or EXP2. Any other id stores nothing.
    ''' </summary>
    Private Sub chkEXPProdaktiv_CheckedChanged(sender As Object, e As EventArgs) Handles chkEXPProdaktiv.CheckedChanged
        Select Case cmbEXPVersandarten.SelectedItem("id")

            Case "EXP1"
                selectedProfile.v_EXP1Chk = chkEXPProdaktiv.Checked

            Case "EXP2"
                selectedProfile.v_EXP2Chk = chkEXPProdaktiv.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Copies the Kennung text into the selected EXP slot. While a slot is being loaded, the text
    ''' assigned at the end of cmbEXPVersandarten_SelectedIndexChanged is written back into that
    ''' slot.
    ''' </summary>
    Private Sub txt_EXP_Kennung_TextChanged(sender As Object, e As EventArgs) Handles txt_EXP_Kennung.TextChanged
        Select Case cmbEXPVersandarten.SelectedItem("id")

            Case "EXP1"
                selectedProfile.v_EXP1ProduktKennung = txt_EXP_Kennung.Text

            Case "EXP2"
                selectedProfile.v_EXP2ProduktKennung = txt_EXP_Kennung.Text

        End Select
    End Sub

    ''' <summary>
    ''' The profile path changes only when the dialog returns OK. Cancelling leaves both the text
    ''' box and the profile as they were.
    ''' </summary>
    Private Sub btnEXPExportdir_Click(sender As Object, e As EventArgs) Handles btnEXPExportdir.Click
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            txtEXPExportdir.Text = FolderBrowserDialog.SelectedPath
            selectedProfile.v_EXPExportpath = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Uses the same shared FolderBrowserDialog as the export button. Its SelectedPath may
    ''' therefore already hold the last path picked by either button.
    ''' </summary>
    Private Sub btnEXP_Click(sender As Object, e As EventArgs) Handles btnEXPImportdir.Click
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            txtEXPImportdir.Text = FolderBrowserDialog.SelectedPath
            selectedProfile.v_EXPImportpath = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' There is only one slot here, so no combo decides which fields to use. The checklist always
    ''' goes into v_Ohne1Versandart.
    ''' </summary>
    Private Sub clbVersandartOhne_SelectedIndexChanged(sender As Object, e As EventArgs) Handles clbVersandartOhne.SelectedIndexChanged
        selectedProfile.v_Ohne1Versandart = GetVersandarray(clbVersandartOhne.CheckedItems)
        txt_ohne_Kennung.Text = selectedProfile.v_Ohne1ProduktKennung
    End Sub

    ''' <summary>
    ''' Defers the store until the toggled check state is applied, as for the other checklists.
    ''' </summary>
    Private Sub clbVersandartOhne_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbVersandartOhne.ItemCheck
        QueueStore(clbVersandartOhne, e, AddressOf clbVersandartOhne_SelectedIndexChanged)
    End Sub

    ''' <summary>
    ''' Loads the single slot into its checklist and text box. The checklist comes first, so queued
    ''' stores already see the loaded checks.
    ''' </summary>
    Private Sub cmbOhneVersandarten_SelectedIndexChanged(sender As Object, e As EventArgs)
        SetVersandarray(selectedProfile.v_Ohne1Versandart, clbVersandartOhne)
        txt_ohne_Kennung.Text = selectedProfile.v_Ohne1ProduktKennung
    End Sub

    ''' <summary>
    ''' Writes the text straight into the single slot on each change, including changes made from
    ''' code.
    ''' </summary>
    Private Sub txt_ohne_Kennung_TextChanged(sender As Object, e As EventArgs) Handles txt_ohne_Kennung.TextChanged
        selectedProfile.v_Ohne1ProduktKennung = txt_ohne_Kennung.Text
    End Sub

    ''' <summary>
    ''' Builds a new list from the "Text" field of each checked item, in the order CheckedItems
    ''' gives them. For example, if two items are checked, the list has two strings. With nothing
    ''' checked it returns an empty list, never Nothing.
    ''' </summary>
    Private Function GetVersandarray(ByVal SelectedItems As CheckedListBox.CheckedItemCollection) As ArrayList

        Dim ret As New ArrayList
        ' itm is late-bound. Each checked item must expose a "Text" field through its default
        ' indexer.
        For Each itm In SelectedItems
            ret.Add(itm("Text"))
        Next


        Return ret


    End Function
    ''' <summary>
    ''' Toggling the check of the highlighted item raises no SelectedIndexChanged, so the list's store
    ''' is queued to run once the new state is applied.
    ''' </summary>
    Private Sub QueueStore(ByVal clb As CheckedListBox, ByVal e As ItemCheckEventArgs, ByVal store As EventHandler)
        ' Only a toggle on the highlighted item queues a store. Toggles on other items, such as
        ' those made by SetItemChecked while a slot loads, queue nothing. Control.BeginInvoke
        ' needs a window handle, which is why handle creation is checked first.
        If e.Index = clb.SelectedIndex AndAlso Me.IsHandleCreated Then
            ' BeginInvoke posts the call to the message queue, so it runs after ItemCheck returns
            ' and the list has applied the new state. The handler then gets the checklist as
            ' sender and empty event args.
            Me.BeginInvoke(store, clb, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' A Nothing list is treated as an empty list, so every item is unchecked. Entries that
    ''' match no list item are ignored. Matching uses ArrayList.Contains on the "Text" field.
    ''' </summary>
    Private Sub SetVersandarray(ByVal Items As ArrayList, ByVal clb As CheckedListBox)

        If Items Is Nothing Then Items = New ArrayList
        ' Every item is set explicitly, checked or unchecked. This clears checks left from the
        ' slot shown before. For example, loading a list that holds one matching text leaves
        ' exactly that item checked.
        For i = 0 To clb.Items.Count - 1
            If Items.Contains(clb.Items(i)("Text")) Then
                clb.SetItemChecked(i, True)
            Else
                clb.SetItemChecked(i, False)
            End If

        Next


    End Sub

    ''' <summary>
    ''' The two mail checkboxes stay enabled while either chkVersandWeiterfRG or chkVersandcreateRG
    ''' is checked. Disabling them does not clear their Checked state.
    ''' </summary>
    Private Sub chkVersandWeiterfRG_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandWeiterfRG.CheckedChanged
        selectedProfile.v_chkVersandWeiterfRG = chkVersandWeiterfRG.Checked
        chkMail.Enabled = chkVersandWeiterfRG.Checked Or chkVersandcreateRG.Checked
        chkMail2.Enabled = chkVersandWeiterfRG.Checked Or chkVersandcreateRG.Checked
    End Sub

    ''' <summary>
    ''' Turning the closing option off disables the print checkbox and, through it, the printer
    ''' combo. The stored v_Versandabschluss_Print is kept.
    ''' </summary>
    Private Sub chk_Versandabschluss_aktiv_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Versandabschluss_aktiv.CheckedChanged
        selectedProfile.v_Versandabschluss = chk_Versandabschluss_aktiv.Checked
        chk_Versandabschluss_druck.Enabled = chk_Versandabschluss_aktiv.Checked
        ' This line reads chk_Versandabschluss_druck.Enabled as set just above. For example, with
        ' aktiv unchecked and druck checked, druck is disabled, so the combo is disabled too.
        cmb_Versandabschluss_printer.Enabled = chk_Versandabschluss_druck.Checked And chk_Versandabschluss_druck.Enabled
    End Sub

    Private Sub cmb_Versandabschluss_printer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_Versandabschluss_printer.SelectedIndexChanged
        selectedProfile.v_Versandabschluss_Printer = cmb_Versandabschluss_printer.SelectedItem
    End Sub

    ''' <summary>
    ''' The combo is enabled only when druck is both checked and enabled. That means the closing
    ''' option is active as well.
    ''' </summary>
    Private Sub chk_Versandabschluss_druck_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Versandabschluss_druck.CheckedChanged
        cmb_Versandabschluss_printer.Enabled = chk_Versandabschluss_druck.Checked And chk_Versandabschluss_druck.Enabled
        selectedProfile.v_Versandabschluss_Print = chk_Versandabschluss_druck.Checked
    End Sub

    ''' <summary>
    ''' Switches between two ways of entering the product assignment. When checked, the Kennung text
    ''' boxes and the assignment combo can be edited. When unchecked, the shipping-type checklists
    ''' can be edited instead.
    ''' </summary>
    Private Sub chk_v_AFF_Zuweisung_CheckedChanged(sender As Object, e As EventArgs) Handles chk_v_AFF_Zuweisung.CheckedChanged
        cmbAFF_Zuweisung.Enabled = chk_v_AFF_Zuweisung.Checked
        selectedProfile.v_Produktzuweisung_FreifeldChk = chk_v_AFF_Zuweisung.Checked
        LabelDPDPrint.Enabled = chk_v_AFF_Zuweisung.Checked
        LabelDHL.Enabled = chk_v_AFF_Zuweisung.Checked
        LabelGLS.Enabled = chk_v_AFF_Zuweisung.Checked
        LabelDPD.Enabled = chk_v_AFF_Zuweisung.Checked
        LabelUPS.Enabled = chk_v_AFF_Zuweisung.Checked
        LabelEXP.Enabled = chk_v_AFF_Zuweisung.Checked
        LabelOhne.Enabled = chk_v_AFF_Zuweisung.Checked
        txt_DPDPrint_Kennung.Enabled = chk_v_AFF_Zuweisung.Checked
        txt_DHL_Kennung.Enabled = chk_v_AFF_Zuweisung.Checked
        txt_DPD_Kennung.Enabled = chk_v_AFF_Zuweisung.Checked
        txt_UPS_Kennung.Enabled = chk_v_AFF_Zuweisung.Checked
        txt_GLS_Kennung.Enabled = chk_v_AFF_Zuweisung.Checked
        txt_EXP_Kennung.Enabled = chk_v_AFF_Zuweisung.Checked
        txt_ohne_Kennung.Enabled = chk_v_AFF_Zuweisung.Checked

        ' The checklists use the inverse of the checkbox, so they are never editable together with
        ' the Kennung boxes.
        clbVersandartDPDDelisprint.Enabled = Not chk_v_AFF_Zuweisung.Checked
        clbVersandartDHL.Enabled = Not chk_v_AFF_Zuweisung.Checked
        clbVersandartDPD.Enabled = Not chk_v_AFF_Zuweisung.Checked
        clbVersandartGLS.Enabled = Not chk_v_AFF_Zuweisung.Checked
        clbVersandartUPS.Enabled = Not chk_v_AFF_Zuweisung.Checked
        clbVersandartEXP.Enabled = Not chk_v_AFF_Zuweisung.Checked
        clbVersandartOhne.Enabled = Not chk_v_AFF_Zuweisung.Checked

    End Sub

    ''' <summary>
    ''' Fields kept current by the change handlers are already in selectedProfile. Here the
    ''' remaining control values are copied in, the profile is serialized, and the form is closed.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles btnOK.Click


        ' An index is stored as a one-based number. With nothing selected, SelectedIndex is -1, so
        ' 0 is stored.
        selectedProfile.v_Produktzuweisung_Freifeld = cmbAFF_Zuweisung.SelectedIndex + 1
        selectedProfile.v_PaketanzahlZuweisung_Freifeld = cmbAFF_PaketanzahlZuweisung.SelectedIndex + 1
        ' Unlike the free-field choices above, the remaining combo indexes are stored zero-based.
        ' Nothing selected stores -1.
        selectedProfile.v_DHL_Labelformat = cmbDHLLabelformat.SelectedIndex
        selectedProfile.v_DHL_Pass = txtPass.Text
        selectedProfile.v_DHL_User = txtUser.Text

        selectedProfile.v_GLS_Pass = txtGLSPass.Text
        selectedProfile.v_GLS_User = txtGLSUser.Text
        selectedProfile.v_GLS_ShipperID = txtGLSShipperID.Text
        selectedProfile.v_DPD_Pass = txtDPDPass.Text
        selectedProfile.v_DPD_User = txtDPDUser.Text
        selectedProfile.v_UPS_Pass = txtUPSPass.Text
        selectedProfile.v_UPS_User = txtUPSUSer.Text
        selectedProfile.v_UPS_ShipperNumber = txtUPSShippernumber.Text
        selectedProfile.v_UPS_AccesslicNumber = txtAccesslicNumber.Text
        selectedProfile.v_DPD_PrintLabelFormat = cmbDPDLabelformat.SelectedIndex
        selectedProfile.v_DPD_Referenzangabe = cmbDPDReferenzangabe.SelectedIndex
        selectedProfile.v_DHLLeitcode = chkDHLLeitcode.Checked
        selectedProfile.ZugferdExportversion = cmbZugferdoption.SelectedIndex

        ' The array is resized to the number of checked attachments. With none checked, ReDim to
        ' -1 gives an empty array, and the loop below does not run.
        ReDim selectedProfile.mail_MailFiles(ClbAnhänge.CheckedItems.Count - 1)
        For index = 0 To ClbAnhänge.CheckedItems.Count - 1
            selectedProfile.mail_MailFiles(index) = ClbAnhänge.CheckedItems(index)
        Next

        selectedProfile.v_chkVersand2teRGEmail = chkVersand2teRGEmail.Checked

        selectedProfile.v_chkVersandRGEmail = chkVersandRGEmail.Checked
        ' v_DPD_Sandbox is stored as the text "true" only when both the user and the password
        ' equal fixed values. Otherwise it is stored as "false".
        If selectedProfile.v_DPD_User = "7691" AndAlso selectedProfile.v_DPD_Pass = "<DPD_SANDBOX_PASSWORD>" Then

            selectedProfile.v_DPD_Sandbox = "true"

        Else
            selectedProfile.v_DPD_Sandbox = "false"
        End If
        ' Unlike the text flag above, v_DHL_Sandbox is a Boolean. It is set from a match on the
        ' user name alone.
        If selectedProfile.v_DHL_User = "2222222222_01" Then
            selectedProfile.v_DHL_Sandbox = True
        Else
            selectedProfile.v_DHL_Sandbox = False
        End If

        selectedProfile.v_AbsenderIstKundeIdx = cmbAbsenderIstKunde.SelectedIndex

        selectedProfile.v_Referenzangabe = cmbDHLReferenzangabe.SelectedIndex
        selectedProfile.mail_RG_send = chkMail.Checked
        selectedProfile.mail2_RG_send = chkMail2.Checked
        selectedProfile.mail_LS_send = chkMailLS.Checked
        selectedProfile.mail2_LS_send = chkMail2LS.Checked
        selectedProfile.Info_LS_send = chkInfoLS.Checked
        selectedProfile.maillPDFOpenChk = chkMailPDFOpen.Checked

        selectedProfile.mail_smtppass = txtsmtpPass.Text
        selectedProfile.mail_smtpport = txtsmtpPort.Text
        selectedProfile.mail_smtpserver = txtsmtpServer.Text
        selectedProfile.mail_smtpuser = txtsmtpUser.Text

        selectedProfile.v_Festgewicht = txt_v_Festgewicht.Text
        selectedProfile.Fusstexterstellung_TxtBst_Bez_in = cmbFusstexterstellung.SelectedIndex

        ' The second argument is whatever rw.Read returns for the key "profil". The profile is
        ' written before the form closes.
        Serializer.SerializeProfile(selectedProfile, rw.Read("profil", "", ""))

        ' Close runs only after the serialize call returns. If that call throws, the form stays
        ' open.
        Close()

    End Sub

    ''' <summary>
    ''' Setting the text box after the profile also raises txtPaketmarkeFolder_TextChanged, which
    ''' stores the same path a second time.
    ''' </summary>
    Private Sub btnPaketmarkeFolder_Click(sender As Object, e As EventArgs) Handles btnPaketmarkeFolder.Click

        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            selectedProfile.v_Paketmarkenverzeichnis = FolderBrowserDialog.SelectedPath
            txtPaketmarkeFolder.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Typed paths reach the profile directly, with no check that the folder exists.
    ''' </summary>
    Private Sub txtPaketmarkeFolder_TextChanged(sender As Object, e As EventArgs) Handles txtPaketmarkeFolder.TextChanged
        selectedProfile.v_Paketmarkenverzeichnis = txtPaketmarkeFolder.Text
    End Sub

    ''' <summary>
    ''' After the sender dialog returns OK, only the phone field is re-read from selectedProfile
    ''' into the form.
    ''' </summary>
    Private Sub btnAbsender_Click(sender As Object, e As EventArgs) Handles btnAbsender.Click
        If frmAbsender.ShowDialog() = DialogResult.OK Then

            txtUPSAbsenderTelNr.Text = selectedProfile.v_AbsenderTel

        End If
    End Sub

    ''' <summary>
    ''' The free-field combo and the prefix checkbox can be edited only while writing the tracking
    ''' number to a free field is on.
    ''' </summary>
    Private Sub chkTrackingNrFF_CheckedChanged(sender As Object, e As EventArgs) Handles chkTrackingNrFF.CheckedChanged
        cmbTrackingNrFF.Enabled = chkTrackingNrFF.Checked
        chk_v_mitPräfiximFF.Enabled = chkTrackingNrFF.Checked
        selectedProfile.v_TrackingnummerFreifeldChk = chkTrackingNrFF.Checked
    End Sub

    ''' <summary>
    ''' The zero-based index is stored as is. Nothing selected stores -1.
    ''' </summary>
    Private Sub cmbTrackingNrFF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTrackingNrFF.SelectedIndexChanged
        selectedProfile.v_TrackingnummerFreifeld = cmbTrackingNrFF.SelectedIndex

    End Sub

    Private Sub chkersteLieferadresse_CheckedChanged(sender As Object, e As EventArgs) Handles chkersteLieferadresse.CheckedChanged
        selectedProfile.v_ersteLieferadresse = chkersteLieferadresse.Checked
    End Sub

    Private Sub chkSatisWorkingday_CheckedChanged(sender As Object, e As EventArgs) Handles chkSatisWorkingday.CheckedChanged
        selectedProfile.v_DeliverydateInclSaturday = chkSatisWorkingday.Checked
    End Sub

    ''' <summary>
    ''' The selected index itself becomes v_DeliverydateOffset. For example, the third entry stores
    ''' 2.
    ''' </summary>
    Private Sub cmbLieferdatum_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLieferdatum.SelectedIndexChanged
        selectedProfile.v_DeliverydateOffset = cmbLieferdatum.SelectedIndex
    End Sub


    Private Sub chkfehlenderLiefernameAnsprechpartner_CheckedChanged(sender As Object, e As EventArgs) Handles chkfehlenderLiefernameAnsprechpartner.CheckedChanged
        selectedProfile.v_fehlenderLiefernameAnsprechpartner = chkfehlenderLiefernameAnsprechpartner.Checked
    End Sub
End Class
