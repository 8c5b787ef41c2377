' Stand-in for PdfiumViewer's PdfViewer control (NuGet PdfiumViewer with the native PDFium renderer, which the
' package feed does not serve). It holds the document it is given and shows which it is and how many pages it
' has; it renders no pages.
Public Class PdfViewer
    Inherits UserControl

    Private ReadOnly _label As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Private _document As PdfDocument

    Public Sub New()
        Controls.Add(_label)
    End Sub

    Public Property Document As PdfDocument
        Get
            Return _document
        End Get
        Set(value As PdfDocument)
            _document = value
            If value Is Nothing Then
                _label.Text = ""
            Else
                _label.Text = If(String.IsNullOrEmpty(value.Name), "", value.Name & vbCrLf) & value.PageCount & If(value.PageCount = 1, " Seite", " Seiten")
            End If
        End Set
    End Property
End Class
