' Stand-in for PdfiumViewer's PdfDocument (NuGet PdfiumViewer with the native PDFium renderer, which the
' package feed does not serve). Load reads the PDF with PDFsharp for its page count and title, which the
' PdfViewer stand-in shows, and keeps its bytes; printing renders each page with poppler's pdftoppm.
Imports PdfSharp.Pdf.IO

Public Class PdfDocument
    Implements IDisposable

    Public ReadOnly Property PageCount As Integer
    ''' <summary>The file the document came from, or else its title.</summary>
    Friend ReadOnly Property Name As String
    Private ReadOnly _pdf As Byte()

    Private Sub New(pageCount As Integer, name As String, pdf As Byte())
        Me.PageCount = pageCount
        Me.Name = name
        _pdf = pdf
    End Sub

    Public Shared Function Load(stream As Stream) As PdfDocument
        Dim bytes As New MemoryStream
        stream.CopyTo(bytes)
        bytes.Position = 0
        Using pdf = PdfReader.Open(bytes, PdfDocumentOpenMode.Import)
            Return New PdfDocument(pdf.PageCount, If(TypeOf stream Is FileStream, CType(stream, FileStream).Name, pdf.Info.Title), bytes.ToArray)
        End Using
    End Function

    Public Shared Function Load(path As String) As PdfDocument
        Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
            Return Load(stream)
        End Using
    End Function

    ''' <summary>A print job with one page per PDF page, each rendered by pdftoppm and fitted into the margins.</summary>
    Public Function CreatePrintDocument() As Printing.PrintDocument
        Dim doc As New Printing.PrintDocument With {.DocumentName = Name}
        Dim printed As Integer = 0
        AddHandler doc.PrintPage, Sub(sender, e)
                                      printed += 1
                                      Using page As Image = Render(printed)
                                          Dim scale As Double = Math.Min(e.MarginBounds.Width / page.Width, e.MarginBounds.Height / page.Height)
                                          e.Graphics.DrawImage(page, e.MarginBounds.X, e.MarginBounds.Y, CSng(page.Width * scale), CSng(page.Height * scale))
                                      End Using
                                      e.HasMorePages = printed < PageCount
                                  End Sub
        Return doc
    End Function

    ''' <summary>Page n (from 1) as a PNG from pdftoppm, which reads the PDF from its input.</summary>
    Private Function Render(n As Integer) As Image
        Dim p = Process.Start(New ProcessStartInfo("pdftoppm", "-png -f " & n & " -singlefile -") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        p.StandardInput.BaseStream.Write(_pdf, 0, _pdf.Length)
        p.StandardInput.Close()
        Dim png As New MemoryStream
        p.StandardOutput.BaseStream.CopyTo(png)
        p.WaitForExit()
        Return Image.FromStream(png)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
