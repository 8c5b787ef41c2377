Imports System.IO
Imports PdfSharp.Drawing

''' <summary>
''' Delivery note as PDF, drawn with the PDFsharp library (special code 1000), and printing of
''' ready PDF files. Inside this class the library is Global.PdfSharp.
''' </summary>
Public Class PdfSharp

    ''' <summary>
    ''' Ausland adds the country to the address and English to the headings.
    ''' </summary>
    Public Enum Vorlage
        Inland
        Ausland
    End Enum

    Shared Sub New()
        ' Without Windows fonts (Mono on Linux) PDFsharp finds no font; it then asks this resolver.
        If Global.PdfSharp.Fonts.GlobalFontSettings.FallbackFontResolver Is Nothing Then
            Global.PdfSharp.Fonts.GlobalFontSettings.FallbackFontResolver = New Systemschriften
        End If
    End Sub

    ''' <summary>
    ''' Writes AuftragsExPDFDir\Lieferschein-[LSNr].pdf from the delivery note row (FK_Auftrag) and
    ''' its positions (FK_AuftragPos); aufladung (the pack grid's Tag) may hold further scanned
    ''' items (IPluginLP.item), listed after the positions when their article is not among them.
    ''' The file is then printed as the profile says (PrintAuto) and opened (DocumentAutoopen).
    ''' Returns the file path.
    ''' </summary>
    Public Function SavePDF(LSNr As String, Absender As String, ABNr As String, auftrag As DataRow, positionen As DataTable, art As Vorlage, aufladung As Object) As String
        Dim ausland As Boolean = (art = Vorlage.Ausland)
        Dim datei As String = selectedProfile.AuftragsExPDFDir & "\Lieferschein-" & LSNr & ".pdf"
        Dim klein As New XFont("Arial", 7), normal As New XFont("Arial", 10), fett As New XFont("Arial", 10, XFontStyleEx.Bold), titel As New XFont("Arial", 16, XFontStyleEx.Bold)
        Dim doc As New Global.PdfSharp.Pdf.PdfDocument
        Dim g As XGraphics = Nothing
        Dim y As Double

        Dim neueSeite = Sub()
                            If g IsNot Nothing Then g.Dispose()
                            g = XGraphics.FromPdfPage(doc.AddPage())
                            y = 60
                        End Sub
        Dim zeile = Sub(x As Double, text As String, schrift As XFont)
                        g.DrawString(If(text, ""), schrift, XBrushes.Black, x, y)
                    End Sub

        neueSeite()
        ' Sender line and address in the window of a DIN envelope (20 mm from the left, 45 mm from the top).
        y = 130 : zeile(57, Absender, klein)
        y = 148
        For Each teil As String In {Wert(auftrag, "Anschrift_Firma"), (Wert(auftrag, "Anschrift_Vorname") & " " & Wert(auftrag, "Anschrift_Name")).Trim, Wert(auftrag, "Anschrift_Zusatz"),
                                    (Wert(auftrag, "Anschrift_Strasse") & " " & Wert(auftrag, "Anschrift_HausNr")).Trim, (Wert(auftrag, "Anschrift_Plz") & " " & Wert(auftrag, "Anschrift_Ort")).Trim,
                                    If(ausland, Wert(auftrag, "Anschrift_Land"), "")}
            If teil <> "" Then zeile(57, teil, normal) : y += 13
        Next

        y = 130
        For Each info In {({"Lieferschein-Nr.", "Delivery note no."}, LSNr), ({"Auftrags-Nr.", "Order no."}, ABNr), ({"Bestell-Nr.", "Your order"}, Wert(auftrag, "BestellNr")),
                          ({"Kunden-Nr.", "Customer no."}, Wert(auftrag, "KundenNr")), ({"Datum", "Date"}, Now.ToString("dd.MM.yyyy"))}
            If Not String.IsNullOrEmpty(info.Item2) Then
                zeile(360, info.Item1(0) & If(ausland, " / " & info.Item1(1), ""), klein)
                zeile(470, info.Item2, normal)
                y += 13
            End If
        Next

        y = 290 : zeile(57, If(ausland, "Lieferschein / Delivery Note", "Lieferschein"), titel)
        Dim kopf = Sub()
                       y += 25
                       zeile(57, If(ausland, "Pos.", "Pos."), fett)
                       zeile(90, If(ausland, "Artikel / Item", "Artikel"), fett)
                       zeile(200, If(ausland, "Bezeichnung / Description", "Bezeichnung"), fett)
                       zeile(460, If(ausland, "Menge / Qty", "Menge"), fett)
                       g.DrawLine(XPens.Black, 57, y + 4, 538, y + 4)
                       y += 18
                   End Sub
        kopf()

        Dim artikel As New List(Of String)
        Dim posNr As Integer = 0
        Dim position = Sub(nr As String, artikelNr As String, text As String, menge As String)
                           Dim zeilen = Split(If(text, "").Replace(vbCrLf, vbLf), vbLf)
                           If y + 13 * zeilen.Length > 780 Then neueSeite() : kopf()
                           zeile(57, nr, normal)
                           zeile(90, artikelNr, normal)
                           zeile(460, menge, normal)
                           For Each t As String In zeilen
                               zeile(200, t, normal)
                               y += 13
                           Next
                           y += 4
                       End Sub
        If positionen IsNot Nothing Then
            For Each pos As DataRow In positionen.Rows
                Dim text As String = Wert(pos, "Artikel_Bezeichnung")
                If Wert(pos, "PosText") <> "" Then text = (text & vbLf & Wert(pos, "PosText")).Trim(CChar(vbLf))
                If Wert(pos, "ArtikelNr") = "" Then
                    position("", "", text, "")
                Else
                    posNr += 1
                    artikel.Add(Wert(pos, "ArtikelNr"))
                    position(posNr.ToString, Wert(pos, "ArtikelNr"), text, (Wert(pos, "Artikel_Menge") & " " & Wert(pos, "Artikel_Einheit")).Trim)
                End If
            Next
        End If
        If TypeOf aufladung Is Collection Then
            For Each it As IPluginLP.item In CType(aufladung, Collection)
                If Not artikel.Contains(it.itemKey) Then
                    posNr += 1
                    position(posNr.ToString, it.itemKey, it.description, it.qty.ToString)
                End If
            Next
        End If
        g.Dispose()

        Directory.CreateDirectory(selectedProfile.AuftragsExPDFDir)
        doc.Save(datei)
        frmMain.SendToPrinter(datei, selectedProfile.Printer, selectedProfile.PrintAuto, 1)
        If selectedProfile.DocumentAutoopen Then
            Try
                Process.Start(datei)
            Catch ex As Exception
            End Try
        End If
        Return datei
    End Function

    ''' <summary>
    ''' Prints a ready PDF file on the profile's printer.
    ''' </summary>
    Public Sub PrintPDFFile(datei As String)
        frmMain.SendToPrinter(datei, selectedProfile.Printer, True, 1)
    End Sub

    Private Shared Function Wert(row As DataRow, spalte As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(spalte) OrElse IsDBNull(row(spalte)) Then Return ""
        Return CStr(row(spalte)).Trim
    End Function

    ''' <summary>
    ''' Serves DejaVu Sans (bold for bold) from the system's font folders for every family asked for.
    ''' </summary>
    Private Class Systemschriften
        Implements Global.PdfSharp.Fonts.IFontResolver

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As Global.PdfSharp.Fonts.FontResolverInfo Implements Global.PdfSharp.Fonts.IFontResolver.ResolveTypeface
            Dim name As String = If(bold, "DejaVuSans-Bold.ttf", "DejaVuSans.ttf")
            For Each ordner As String In {Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts"}
                If Directory.Exists(ordner) Then
                    Dim datei = Directory.GetFiles(ordner, name, SearchOption.AllDirectories).FirstOrDefault
                    If datei IsNot Nothing Then Return New Global.PdfSharp.Fonts.FontResolverInfo(datei)
                End If
            Next
            Return Nothing
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements Global.PdfSharp.Fonts.IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function
    End Class

End Class
