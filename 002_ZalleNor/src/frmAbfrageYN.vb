''' <summary>
''' Yes/no question: ShowDialog returns Yes or No. The window has no close box and Esc answers No,
''' because callers that loop until No would otherwise repeat on any other answer.
''' </summary>
Public Class frmAbfrageYN

    Public Sub New(Frage As String)
        InitializeComponent()
        lblFrage.Text = Frage
    End Sub

End Class
