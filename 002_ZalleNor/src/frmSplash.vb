''' <summary>
''' Start window shown while LexwareCheck tests the Lexware connection.
''' </summary>
Public Class frmSplash

    ''' <summary>
    ''' The check runs without a message loop, so the label is repainted at once.
    ''' </summary>
    Public Sub SetStatus(Status As String)
        lblStatus.Text = Status
        lblStatus.Refresh()
    End Sub

End Class
