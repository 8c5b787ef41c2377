' Stand-in for PdfiumViewer's PdfDocument (NuGet PdfiumViewer with the native PDFium renderer, which the
' package feed does not serve). It renders nothing: Load reads the PDF with PDFsharp for its page count and
' title, which the PdfViewer stand-in shows.
Imports PdfSharp.Pdf.IO

Public Class PdfDocument
    Implements IDisposable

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

    Public Shared Function Load(path As String) As PdfDocument
        Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
            Return Load(stream)
        End Using
    End Function

    ''' <summary>A print job with one page per PDF page; the pages stay blank, as nothing is rendered.</summary>
    Public Function CreatePrintDocument() As Printing.PrintDocument
        Dim doc As New Printing.PrintDocument With {.DocumentName = Name}
        Dim printed As Integer = 0
        AddHandler doc.PrintPage, Sub(sender, e)
                                      printed += 1
                                      e.HasMorePages = printed < PageCount
                                  End Sub
        Return doc
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
