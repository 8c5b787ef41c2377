' Binds fourteen numbered DPD Delisprint slots of main.selectedProfile to one shared checkbox,
' checked list and text box, and copies edits back into the profile. The combo's selected item
' supplies an "id" string. Changing the combo loads that slot's active flag, method list and
' product code into the controls. Each control then writes back on its own change event, into
' whichever slot the combo names at that moment, so the combo must switch before the controls are
' refilled. Two folder buttons store the export and import paths in the profile directly.
Partial Public Class frmSelectVersand
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checked methods are read when the list's selection moves, and again after each ItemCheck
    ''' once the new check state is applied. Whatever is checked at that moment replaces the slot's
    ''' whole method list.
    ''' </summary>
    Private Sub clbVersandartDPDDelisprint_SelectedIndexChanged(sender As Object, e As EventArgs) Handles clbVersandartDPDDelisprint.SelectedIndexChanged
        ' The id is read from the combo on every call, not captured. A rereading queued by
        ' ItemCheck therefore writes into the slot that is selected when it finally runs.
        Dim id = cmbDPDPrintVersandarten.SelectedItem("id")
        If id = "DPDDelisprint1" Then
            main.selectedProfile.v_DPDDelisprint1Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            ' Setting the product code box to text it already holds raises no TextChanged. When
            ' the text differs, the text handler stores the same value straight back into this
            ' slot.
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint1ProduktKennung
        ElseIf id = "DPDDelisprint2" Then
            main.selectedProfile.v_DPDDelisprint2Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint2ProduktKennung
        ElseIf id = "DPDDelisprint3" Then
            main.selectedProfile.v_DPDDelisprint3Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint3ProduktKennung
        ElseIf id = "DPDDelisprint4" Then
            main.selectedProfile.v_DPDDelisprint4Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint4ProduktKennung
        ElseIf id = "DPDDelisprint5" Then
            main.selectedProfile.v_DPDDelisprint5Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint5ProduktKennung
        ElseIf id = "DPDDelisprint6" Then
            main.selectedProfile.v_DPDDelisprint6Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint6ProduktKennung
        ElseIf id = "DPDDelisprint7" Then
            main.selectedProfile.v_DPDDelisprint7Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint7ProduktKennung
        ElseIf id = "DPDDelisprint8" Then
            main.selectedProfile.v_DPDDelisprint8Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint8ProduktKennung
        ElseIf id = "DPDDelisprint9" Then
            main.selectedProfile.v_DPDDelisprint9Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint9ProduktKennung
        ElseIf id = "DPDDelisprint10" Then
            main.selectedProfile.v_DPDDelisprint10Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint10ProduktKennung
        ElseIf id = "DPDDelisprint11" Then
            main.selectedProfile.v_DPDDelisprint11Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint11ProduktKennung
        ElseIf id = "DPDDelisprint12" Then
            main.selectedProfile.v_DPDDelisprint12Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint12ProduktKennung
        ElseIf id = "DPDDelisprint13" Then
            main.selectedProfile.v_DPDDelisprint13Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint13ProduktKennung
        ElseIf id = "DPDDelisprint14" Then
            main.selectedProfile.v_DPDDelisprint14Versandart = GetVersandarray(clbVersandartDPDDelisprint.CheckedItems)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint14ProduktKennung
        End If
    End Sub

    ''' <summary>
    ''' Each check queues its own rereading of the whole list. After several quick checks, the last
    ''' rereading to run leaves the slot matching the final check states.
    ''' </summary>
    Private Sub clbVersandartDPDDelisprint_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles clbVersandartDPDDelisprint.ItemCheck
        ' ItemCheck is raised before the state changes, so the list is read once it has been applied.
        If Me.IsHandleCreated Then
            ' BeginInvoke throws without a window handle, so checks changed before the form has a
            ' handle are not written to the profile. The ItemCheckEventArgs index and new value
            ' are dropped because the queued call reads CheckedItems instead.
            Me.BeginInvoke(New System.Action(Sub() clbVersandartDPDDelisprint_SelectedIndexChanged(sender, EventArgs.Empty)))
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected slot into the shared controls. The combo already points at the new slot,
    ''' so the write-back handlers these assignments trigger store into that same slot. They echo
    ''' the values just loaded rather than overwriting the previous slot.
    ''' </summary>
    Private Sub cmbDPDPrintVersandarten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDPDPrintVersandarten.SelectedIndexChanged
        Dim id = cmbDPDPrintVersandarten.SelectedItem("id")
        ' Comparison is whole-string equality, so an id of "DPDDelisprint12" matches only its own
        ' branch and never this one. An id outside the fourteen names matches nothing, and the
        ' controls keep showing the previous slot's values.
        If id = "DPDDelisprint1" Then
            ' Checked raises CheckedChanged only when the value actually changes. When it does,
            ' that handler writes the same value back into v_DPDDelisprint1Chk.
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint1Chk
            ' SetVersandarray fills the checked list from the stored value. Any check-state
            ' changes it makes raise ItemCheck, which queues a rereading of the list. That
            ' rereading runs after this handler returns and rewrites this slot's method list from
            ' the list as it was loaded.
            SetVersandarray(main.selectedProfile.v_DPDDelisprint1Versandart, Me.clbVersandartDPDDelisprint)
            ' The product code is assigned after the list, so the list handler's own refresh of
            ' the box already sees this slot's code once it runs.
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint1ProduktKennung
        ElseIf id = "DPDDelisprint2" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint2Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint2Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint2ProduktKennung
        ElseIf id = "DPDDelisprint3" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint3Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint3Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint3ProduktKennung
        ElseIf id = "DPDDelisprint4" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint4Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint4Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint4ProduktKennung
        ElseIf id = "DPDDelisprint5" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint5Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint5Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint5ProduktKennung
        ElseIf id = "DPDDelisprint6" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint6Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint6Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint6ProduktKennung
        ElseIf id = "DPDDelisprint7" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint7Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint7Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint7ProduktKennung
        ElseIf id = "DPDDelisprint8" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint8Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint8Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint8ProduktKennung
        ElseIf id = "DPDDelisprint9" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint9Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint9Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint9ProduktKennung
        ElseIf id = "DPDDelisprint10" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint10Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint10Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint10ProduktKennung
        ElseIf id = "DPDDelisprint11" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint11Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint11Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint11ProduktKennung
        ElseIf id = "DPDDelisprint12" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint12Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint12Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint12ProduktKennung
        ElseIf id = "DPDDelisprint13" Then
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint13Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint13Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint13ProduktKennung
        ElseIf id = "DPDDelisprint14" Then
            ' Fourteen is the highest slot with a branch in every handler here. Adding a slot
            ' means adding a branch to each of the five id ladders, or its controls neither load
            ' nor save.
            Me.chkDPDDelisprintProdaktiv.Checked = main.selectedProfile.v_DPDDelisprint14Chk
            SetVersandarray(main.selectedProfile.v_DPDDelisprint14Versandart, Me.clbVersandartDPDDelisprint)
            Me.txt_DPDPrint_Kennung.Text = main.selectedProfile.v_DPDDelisprint14ProduktKennung
        End If
    End Sub

    ''' <summary>
    ''' Stores the checkbox state as the active flag of the slot currently named by the combo. This
    ''' also runs while the combo handler loads a slot, in which case it stores back the value just
    ''' read.
    ''' </summary>
    Private Sub chkDPDDelisprintProdaktiv_CheckedChanged(sender As Object, e As EventArgs) Handles chkDPDDelisprintProdaktiv.CheckedChanged
        Dim id = cmbDPDPrintVersandarten.SelectedItem("id")
        If id = "DPDDelisprint1" Then
            main.selectedProfile.v_DPDDelisprint1Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint2" Then
            main.selectedProfile.v_DPDDelisprint2Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint3" Then
            main.selectedProfile.v_DPDDelisprint3Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint4" Then
            main.selectedProfile.v_DPDDelisprint4Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint5" Then
            main.selectedProfile.v_DPDDelisprint5Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint6" Then
            main.selectedProfile.v_DPDDelisprint6Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint7" Then
            main.selectedProfile.v_DPDDelisprint7Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint8" Then
            main.selectedProfile.v_DPDDelisprint8Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint9" Then
            main.selectedProfile.v_DPDDelisprint9Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint10" Then
            main.selectedProfile.v_DPDDelisprint10Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint11" Then
            main.selectedProfile.v_DPDDelisprint11Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint12" Then
            main.selectedProfile.v_DPDDelisprint12Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint13" Then
            main.selectedProfile.v_DPDDelisprint13Chk = chkDPDDelisprintProdaktiv.Checked
        ElseIf id = "DPDDelisprint14" Then
            main.selectedProfile.v_DPDDelisprint14Chk = chkDPDDelisprintProdaktiv.Checked
        End If
    End Sub

    ''' <summary>
    ''' Every keystroke writes the whole box text into the selected slot's product code. The profile
    ''' therefore holds the code exactly as typed, with no trimming or checking here.
    ''' </summary>
    Private Sub txt_DPDPrint_Kennung_TextChanged(sender As Object, e As EventArgs) Handles txt_DPDPrint_Kennung.TextChanged
        Dim id = cmbDPDPrintVersandarten.SelectedItem("id")
        If id = "DPDDelisprint1" Then
            main.selectedProfile.v_DPDDelisprint1ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint2" Then
            main.selectedProfile.v_DPDDelisprint2ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint3" Then
            main.selectedProfile.v_DPDDelisprint3ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint4" Then
            main.selectedProfile.v_DPDDelisprint4ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint5" Then
            main.selectedProfile.v_DPDDelisprint5ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint6" Then
            main.selectedProfile.v_DPDDelisprint6ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint7" Then
            main.selectedProfile.v_DPDDelisprint7ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint8" Then
            main.selectedProfile.v_DPDDelisprint8ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint9" Then
            main.selectedProfile.v_DPDDelisprint9ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint10" Then
            main.selectedProfile.v_DPDDelisprint10ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint11" Then
            main.selectedProfile.v_DPDDelisprint11ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint12" Then
            main.selectedProfile.v_DPDDelisprint12ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint13" Then
            main.selectedProfile.v_DPDDelisprint13ProduktKennung = txt_DPDPrint_Kennung.Text
        ElseIf id = "DPDDelisprint14" Then
            main.selectedProfile.v_DPDDelisprint14ProduktKennung = txt_DPDPrint_Kennung.Text
        End If
    End Sub

    ''' <summary>
    ''' Export and import share one FolderBrowserDialog instance. The SelectedPath chosen last time,
    ''' by either button, is where the next dialog opens.
    ''' </summary>
    Private Sub btnDPDDelisprintExportdir_Click(sender As Object, e As EventArgs) Handles btnDPDDelisprintExportdir.Click
        ' Cancel or closing the dialog leaves both the text box and the profile path unchanged.
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtDPDDelisprintExportdir.Text = FolderBrowserDialog.SelectedPath
            ' The profile path is taken from the dialog itself, not read back from the text box,
            ' so both receive the same string.
            main.selectedProfile.v_DPDDelisprintExportpath = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the export button, for the import path. Despite its shorter name, the
    ''' Handles clause wires this method to btnDPDDelisprintImportdir.
    ''' </summary>
    Private Sub btnImportdir_Click(sender As Object, e As EventArgs) Handles btnDPDDelisprintImportdir.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtDPDDelisprintImportdir.Text = FolderBrowserDialog.SelectedPath
            main.selectedProfile.v_DPDDelisprintImportpath = FolderBrowserDialog.SelectedPath
        End If
    End Sub

End Class
