''' <summary>
''' Grundeinstellungen: lists the companies of the Lexware installation (lc.CompanyPaths, named by
''' lc.CompanyNames) and writes the chosen one to selectedProfile.LexwareDatabase, which the callers
''' then hand to lc.Company before they connect.
''' </summary>
Public Class frmMandant

    Private Sub frmMandant_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        dt.Columns.Add("Mandant")
        dt.Columns.Add("Anzeige")
        ' CompanyPaths is indexed from 1. A company whose name can't be read is listed without it.
        For i As Integer = 1 To lc.CompanyPaths.Count
            Dim mandant As String = Mandantenkennung(lc.CompanyPaths(i))
            Dim name As String = ""
            Try
                name = CStr(lc.CompanyNames(mandant))
            Catch ex As Exception
            End Try
            dt.Rows.Add(mandant, mandant & "   " & name)
        Next
        lstMandant.DataSource = dt
        lstMandant.DisplayMember = "Anzeige"
        lstMandant.ValueMember = "Mandant"
        lstMandant.SelectedIndex = -1
        For i As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(i)("Mandant") = selectedProfile.LexwareDatabase Then lstMandant.SelectedIndex = i
        Next
    End Sub

    ''' <summary>
    ''' A company path ends in the company's database name (for example ...\F1), the value that
    ''' lc.Company takes.
    ''' </summary>
    Private Function Mandantenkennung(pfad As String) As String
        Return IO.Path.GetFileNameWithoutExtension(pfad.TrimEnd("\"c, "/"c).Replace("\"c, IO.Path.DirectorySeparatorChar))
    End Function

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If lstMandant.SelectedIndex < 0 Then
            MessageBox.Show("Bitte einen Mandanten auswählen", "Grundeinstellungen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        selectedProfile.LexwareDatabase = CStr(lstMandant.SelectedValue)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
