' Lets the user choose up to three label printers and XSL templates, plus auto-charge and
' storage-location options, all read from and written back to the externally held selectedProfile.
' On load it fills each printer list from the installed printers and shows the second and third
' rows only when the profile already names a template for them. It then calls RefreshXSL to list
' the .xsl files in the application folder. OK copies the controls into selectedProfile and
' serializes it, and the copy button brings a new file into that folder and refreshes the template
' lists.
Imports System.IO
Imports System.Drawing.Printing

Public Class frmSelectEtiketten

    Public Sub frmSelectEtiketten_Load(sender As Object, e As EventArgs) Handles Me.Load
        chkEtikettAuto.Checked = selectedProfile.Etikett_autoCharge
        txtEtikettenformat.Text = selectedProfile.Etikett_autoChargeFormat

        ' With no label printer stored, the general printer is used instead, so the first list
        ' preselects it; this already changes selectedProfile before OK is pressed.
        If String.IsNullOrEmpty(selectedProfile.Etikettendrucker) Then selectedProfile.Etikettendrucker = selectedProfile.Printer

        chkEtikettLagerortUpdate.Checked = selectedProfile.Etikett_chkEtikettLagerortUpdate

        cmbEtikettendrucker.Items.Clear()

        ' Items are added in InstalledPrinters order, so index i selects the matching name; a
        ' stored printer that is no longer installed leaves the list unselected, and OK then
        ' stores Nothing.
        For i As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmbEtikettendrucker.Items.Add(PrinterSettings.InstalledPrinters(i))
            If PrinterSettings.InstalledPrinters(i) = selectedProfile.Etikettendrucker Then
                cmbEtikettendrucker.SelectedIndex = i
            End If
        Next

        cmbEtikettendrucker2.Items.Clear()

        For i As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmbEtikettendrucker2.Items.Add(PrinterSettings.InstalledPrinters(i))
            If PrinterSettings.InstalledPrinters(i) = selectedProfile.Etikettendrucker2 Then
                cmbEtikettendrucker2.SelectedIndex = i
            End If
        Next

        cmbEtikettendrucker3.Items.Clear()

        For i As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
            cmbEtikettendrucker3.Items.Add(PrinterSettings.InstalledPrinters(i))
            If PrinterSettings.InstalledPrinters(i) = selectedProfile.Etikettendrucker3 Then
                cmbEtikettendrucker3.SelectedIndex = i
            End If
        Next

        ' These rows are only ever made visible here, never hidden, and their combos are saved on
        ' OK whether shown or not.
        If Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage2) Then
            lblzweitesEtikett.Visible = True
            cmbEtikettendrucker2.Visible = True
            cmbXSLDatei2.Visible = True
            Label5.Visible = True
        End If
        If Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage3) Then
            lbl3Etikett.Visible = True
            cmbEtikettendrucker3.Visible = True
            cmbXSLDatei3.Visible = True
            Label6.Visible = True
        End If
        RefreshXSL()

    End Sub

    Private Sub RefreshXSL()


        ' GetFiles returns full paths, which are cut to bare file names because the stored
        ' template names are compared against names only.
        Dim XSLDateien As String() = Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.xsl")
        For i As Integer = 0 To XSLDateien.Count - 1

            XSLDateien(i) = Path.GetFileName(XSLDateien(i))

        Next
        cmbXSLDatei.DataSource = XSLDateien
        ' Binding the data source selects the first file by default, so the selection is cleared
        ' first; if no file matches the stored template, the combo stays empty.
        cmbXSLDatei.SelectedIndex = -1


        For i As Integer = 0 To XSLDateien.Count - 1
            If XSLDateien(i) = selectedProfile.FOPEtikettenVorlage Then
                cmbXSLDatei.SelectedIndex = i
                Exit For
            End If
        Next

        ' Each combo gets its own array, since combos on one form bound to the same array would
        ' share a single current position and move together.
        Dim XSLDateien2 As String() = Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.xsl")
        For i As Integer = 0 To XSLDateien2.Count - 1

            XSLDateien2(i) = Path.GetFileName(XSLDateien2(i))

        Next
        cmbXSLDatei2.DataSource = XSLDateien2
        cmbXSLDatei2.SelectedIndex = -1


        For i As Integer = 0 To XSLDateien2.Count - 1
            If XSLDateien2(i) = selectedProfile.FOPEtikettenVorlage2 Then
                cmbXSLDatei2.SelectedIndex = i
                Exit For
            End If
        Next

        Dim XSLDateien3 As String() = Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.xsl")
        For i As Integer = 0 To XSLDateien3.Count - 1

            XSLDateien3(i) = Path.GetFileName(XSLDateien3(i))

        Next
        cmbXSLDatei3.DataSource = XSLDateien3
        cmbXSLDatei3.SelectedIndex = -1


        For i As Integer = 0 To XSLDateien3.Count - 1
            If XSLDateien3(i) = selectedProfile.FOPEtikettenVorlage3 Then
                cmbXSLDatei3.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        selectedProfile.Etikett_autoCharge = chkEtikettAuto.Checked
        selectedProfile.Etikett_autoChargeFormat = txtEtikettenformat.Text
        ' SelectedItem and SelectedValue are Object values converted on assignment; an empty
        ' selection stores Nothing in the profile.
        selectedProfile.Etikettendrucker = cmbEtikettendrucker.SelectedItem
        selectedProfile.Etikettendrucker2 = cmbEtikettendrucker2.SelectedItem
        selectedProfile.Etikettendrucker3 = cmbEtikettendrucker3.SelectedItem
        selectedProfile.Etikett_chkEtikettLagerortUpdate = chkEtikettLagerortUpdate.Checked
        selectedProfile.FOPEtikettenVorlage = cmbXSLDatei.SelectedValue
        selectedProfile.FOPEtikettenVorlage2 = cmbXSLDatei2.SelectedValue
        selectedProfile.FOPEtikettenVorlage3 = cmbXSLDatei3.SelectedValue


        ' The profile is written to the location read under the key "profil" before the form
        ' closes, so Cancel-style closing leaves the file untouched.
        Serializer.SerializeProfile(selectedProfile, rw.Read("profil"))
        Me.Close()
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Try

                ' The target path is the base folder joined directly with the bare file name; an
                ' existing file is replaced only after a Yes answer.
                If File.Exists(AppDomain.CurrentDomain.BaseDirectory & OpenFileDialog1.SafeFileName) Then
                    If MessageBox.Show("Datei existiert bereits, überschreiben?", "kopieren", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        File.Copy(OpenFileDialog1.FileName, AppDomain.CurrentDomain.BaseDirectory & OpenFileDialog1.SafeFileName, True)
                        RefreshXSL()
                    End If
                Else
                    File.Copy(OpenFileDialog1.FileName, AppDomain.CurrentDomain.BaseDirectory & OpenFileDialog1.SafeFileName)
                    RefreshXSL()
                End If


            Catch ex As Exception
                ' Any failure in the check or copy is shown to the user and the template lists
                ' stay as they were.
                MessageBox.Show(ex.Message, "Kopierfehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
End Class
