' Keeps keyboard focus on the warehouse input fields by handling combo-box selection and LostFocus
' events. Showing the panel sets editMode to Artikelumbuchung, which every transfer-field handler
' requires. Each transfer field's LostFocus handler pulls focus back unless another field of the
' panel took it, and stores the Boolean returned by Focus() in its Tag. These Tags work as step
' flags that enforce the order article, quantity, source store, target store.
Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' After a target store is chosen, booking-list mode sends focus to the input box; otherwise
    ''' focus goes to the article field to begin the transfer steps.
    ''' </summary>
    Private Sub cmbLagerLxLagerZu_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmbLagerLxLagerZu.SelectedIndexChanged
        If rbLagerBuchungsliste.Checked Then
            txtLagerInputbox.Focus()
        Else
            txtumbArtikel.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Outside booking-list mode, choosing a store leaves focus where it is.
    ''' </summary>
    Private Sub cmbLagerLxLager_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmbLagerLxLager.SelectedIndexChanged
        If rbLagerBuchungsliste.Checked Then
            txtLagerInputbox.Focus()
        End If
    End Sub

    Private Sub pnlLager_VisibleChanged() Handles pnlLager.VisibleChanged
        If pnlLager.Visible = True Then
            editMode = mode.Artikelumbuchung

        End If

    End Sub

    Private Sub txtLagerInputbox_LostFocus(sender As Object, e As EventArgs) Handles txtLagerInputbox.LostFocus
        ' Focus is forced back only while the booking list is shown and none of the three store
        ' combo boxes took focus, so stores can still be changed.
        If (pnlLager.Visible = True AndAlso rbLagerBuchungsliste.Checked = True) _
            And
           cmbLagerLxLager.Focused = False And cmbLagerLxLagerZu.Focused = False And cmbLagerLxLagerVon.Focused = False Then
            ' With DateiimportLager set on the selected profile, the box gives up focus freely.
            If main.selectedProfile.DateiimportLager = False Then
                txtLagerInputbox.Focus()
            End If

        End If

    End Sub

    Private Sub txtumbArtikel_LostFocus(sender As Object, e As EventArgs) Handles txtumbArtikel.LostFocus
        ' The article step holds focus only while the quantity, source and target Tags are all
        ' still False.
        If Not (txtumbMenge.Focused Or txtumbLagerVon.Focused Or txtumbLagerZu.Focused Or txtLagerInputbox.Focused Or
            txtLagerInputbox.Focused Or cmbLagerLxLager.Focused Or cmbLagerLxLagerVon.Focused Or cmbLagerLxLagerZu.Focused) _
            AndAlso (editMode = mode.Artikelumbuchung And Not txtumbMenge.Focused _
            And txtumbLagerZu.Tag = False And txtumbMenge.Tag = False _
            And txtumbLagerVon.Tag = False) Then
            ' Focus() returns whether focus was set, so a True Tag marks this step as reached for
            ' the later handlers.
            txtumbArtikel.Tag = txtumbArtikel.Focus()

        End If
    End Sub
    Private Sub txtumbMenge_LostFocus(sender As Object, e As EventArgs) Handles txtumbMenge.LostFocus
        ' Quantity holds focus only after the article Tag is True and while both store Tags are
        ' False.
        If Not (txtumbArtikel.Focused Or txtumbLagerVon.Focused Or txtumbLagerZu.Focused Or txtLagerInputbox.Focused Or
            cmbLagerLxLager.Focused Or cmbLagerLxLagerVon.Focused Or cmbLagerLxLagerZu.Focused) _
            AndAlso (editMode = mode.Artikelumbuchung And (Not txtumbLagerVon.Focused And Not txtumbLagerZu.Focused) _
            And txtumbLagerZu.Tag = False And txtumbArtikel.Tag = True _
            And txtumbLagerVon.Tag = False) Then
            txtumbMenge.Tag = txtumbMenge.Focus()

        End If
    End Sub

    ''' <summary>
    ''' The source store holds focus once the article and quantity Tags are True and before the
    ''' target Tag is set.
    ''' </summary>
    Private Sub txtumbLagerVon_LostFocus(sender As Object, e As EventArgs) Handles txtumbLagerVon.LostFocus
        If Not (txtumbMenge.Focused Or txtumbArtikel.Focused Or txtumbLagerZu.Focused Or txtLagerInputbox.Focused Or
            txtLagerInputbox.Focused Or cmbLagerLxLager.Focused Or cmbLagerLxLagerVon.Focused Or cmbLagerLxLagerZu.Focused) _
            AndAlso (editMode = mode.Artikelumbuchung And Not txtumbLagerZu.Focused _
            And txtumbLagerZu.Tag = False And txtumbArtikel.Tag = True _
            And txtumbMenge.Tag = True) Then
            txtumbLagerVon.Tag = txtumbLagerVon.Focus()

        End If
    End Sub

    Private Sub txtumbLagerZu_LostFocus(sender As Object, e As EventArgs) Handles txtumbLagerZu.LostFocus
        ' And binds tighter than Or, so a disabled source field skips the source step and the
        ' target reclaims focus with only the article and quantity Tags True.
        If Not (txtumbMenge.Focused Or txtumbArtikel.Focused Or txtumbLagerVon.Focused Or txtLagerInputbox.Focused Or
            txtLagerInputbox.Focused Or cmbLagerLxLager.Focused Or cmbLagerLxLagerVon.Focused Or cmbLagerLxLagerZu.Focused) _
            AndAlso (editMode = mode.Artikelumbuchung And (txtumbLagerVon.Enabled And txtumbLagerVon.Tag Or Not txtumbLagerVon.Enabled) _
           And txtumbArtikel.Tag = True _
            And txtumbMenge.Tag = True) Then
            txtumbLagerZu.Tag = txtumbLagerZu.Focus()

        End If
    End Sub

End Class
