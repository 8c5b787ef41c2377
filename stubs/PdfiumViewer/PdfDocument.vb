' Stand-in for PdfiumViewer's PdfDocument (NuGet PdfiumViewer with the native PDFium renderer, which the
' package feed does not serve). It renders nothing: Load reads the PDF with PDFsharp for its page count and
' title, which the PdfViewer stand-in shows.
Imports PdfSharp.Pdf.IO

Public Class PdfDocument
    Public ReadOnly Property PageCount As Integer
    ''' <summary>The file the document came from, or else its title.</summary>
    Friend ReadOnly Property Name As String

    Private Sub New(pageCount As Integer, name As String)
        Me.PageCount = pageCount
        Me.Name = name
    End Sub

    Public Shared Function Load(stream As Stream) As PdfDocument
        Using pdf = PdfReader.Open(stream, PdfDocumentOpenMode.Import)
            Return New PdfDocument(pdf.PageCount, If(TypeOf stream Is FileStream, CType(stream, FileStream).Name, pdf.Info.Title))
        End Using
    End Function
End Class
