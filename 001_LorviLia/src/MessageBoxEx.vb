''' <summary>
''' Shows a modal frmMessageBox in place of the standard message box. The caption fills both the
''' title bar and a label, the form grows by the message label's height, and every button is moved
''' 60 pixels above the bottom edge. Only OK and YesNo reveal buttons, and only Question, Warning
''' and Error set an icon. The form is disposed before its DialogResult is returned.
''' </summary>
Public Class MessageBoxEx

    Public Shared Function Show(message As String, caption As String, button As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult

        Dim frmBox As New frmMessageBox

        frmBox.Text = caption
        frmBox.lblTitle.Text = caption
        frmBox.lblMessage.Text = message

        frmBox.Height = 150 + frmBox.lblMessage.Height
        For Each c As Control In frmBox.Controls
            If TypeOf (c) Is Button Then
                c.Top = frmBox.Height - 60
            End If
        Next

        Select Case button
            Case MessageBoxButtons.OK
                frmBox.cmdOK.Visible = True
                frmBox.cmdOK.Focus()
            Case MessageBoxButtons.YesNo
                frmBox.cmdYes.Visible = True
                frmBox.cmdNo.Visible = True
                frmBox.cmdYes.Focus()
        End Select

        Select Case icon
            Case MessageBoxIcon.Question
                frmBox.picIcon.Image = My.Resources.question
            Case MessageBoxIcon.Warning
                frmBox.picIcon.Image = My.Resources.warning
            Case MessageBoxIcon.Error
                frmBox.picIcon.Image = My.Resources._error
        End Select


        Dim result As DialogResult = frmBox.ShowDialog()
        frmBox.Dispose()


        Return result
    End Function

End Class
