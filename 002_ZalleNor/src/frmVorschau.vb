Imports System.IO

''' <summary>
''' Shows an invoice PDF before it is mailed. The callers send it only when ShowDialog returns Yes
''' (Senden).
''' </summary>
Public Class frmVorschau

    Public Sub New(Pfad As String)
        InitializeComponent()
        Me.Text = "Vorschau " & Path.GetFileName(Pfad)
        PdfViewer.Document = PdfiumViewer.PdfDocument.Load(New MemoryStream(File.ReadAllBytes(Pfad)))
    End Sub

End Class
