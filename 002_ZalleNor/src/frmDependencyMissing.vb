''' <summary>
''' Names a missing component that the Lexware connection needs and links its download.
''' </summary>
Public Class frmDependencyMissing

    Public Sub Init(Name As String, Url As String)
        lblText.Text = "Die Komponente " & Name & " ist nicht installiert. Ohne sie kann keine Verbindung zu Lexware aufgebaut werden." & vbNewLine & vbNewLine & "Download:"
        lnkDownload.Text = Url
    End Sub

    Private Sub lnkDownload_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDownload.LinkClicked
        Process.Start(lnkDownload.Text)
    End Sub

End Class
