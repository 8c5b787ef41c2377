' Shipping labels for the carriers' web-service stand-in (Server.vb): drawn from the request's data, one page or
' image per parcel — a PDF with PDFsharp (DHL, DPD, GLS), a GIF with System.Drawing (UPS).
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Public Module Labels

    ''' <summary>A PDF of A6 pages, one per parcel, each with its lines (carrier and number, recipient, reference).</summary>
    Public Function Pdf(pages As IEnumerable(Of String())) As Byte()
        If PdfSharp.Fonts.GlobalFontSettings.FallbackFontResolver Is Nothing Then
            PdfSharp.Fonts.GlobalFontSettings.FallbackFontResolver = New DejaVu
        End If
        Using doc As New PdfDocument, ms As New MemoryStream
            For Each lines In pages
                Dim page As PdfPage = doc.AddPage()
                page.Width = XUnit.FromMillimeter(105)
                page.Height = XUnit.FromMillimeter(148)
                Using g As XGraphics = XGraphics.FromPdfPage(page)
                    Dim font As New XFont("DejaVu Sans", 11)
                    For i As Integer = 0 To lines.Length - 1
                        g.DrawString(lines(i), If(i = 0, New XFont("DejaVu Sans", 16, XFontStyleEx.Bold), font), XBrushes.Black, 20, 40 + i * 22)
                    Next
                End Using
            Next
            doc.Save(ms)
            Return ms.ToArray
        End Using
    End Function

    ''' <summary>A 4 x 6 inch GIF (100 dpi) with the lines of one parcel.</summary>
    Public Function Gif(lines As String()) As Byte()
        Using bmp As New Drawing.Bitmap(400, 600), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp), ms As New MemoryStream
            g.Clear(Drawing.Color.White)
            Using font As New Drawing.Font(Drawing.FontFamily.GenericSansSerif, 12)
                For i As Integer = 0 To lines.Length - 1
                    g.DrawString(lines(i), font, Drawing.Brushes.Black, 20, 30 + i * 28)
                Next
            End Using
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Gif)
            Return ms.ToArray
        End Using
    End Function

    ''' <summary>Serves DejaVu Sans (bold for bold) from the system's font folders, as Linux has no Windows fonts.</summary>
    Private Class DejaVu
        Implements PdfSharp.Fonts.IFontResolver

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
            Dim name As String = If(bold, "DejaVuSans-Bold.ttf", "DejaVuSans.ttf")
            For Each folder As String In {Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts"}
                If Directory.Exists(folder) Then
                    Dim file = Directory.GetFiles(folder, name, SearchOption.AllDirectories).FirstOrDefault
                    If file IsNot Nothing Then Return New PdfSharp.Fonts.FontResolverInfo(file)
                End If
            Next
            Return Nothing
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function
    End Class
End Module
