' Stand-in for s2industries.ZUGFeRD.PDF (NuGet ZUGFeRD.PDF-csharp), which the package feed does not serve:
' SaveToPdfAsync embeds the invoice's CII XML in a copy of a PDF with PDFsharp, as Factur-X / ZUGFeRD wants it
' (file factur-x.xml, MIME type text/xml, relationship Alternative, listed in the catalog's /AF array).
' PDFsharp writes its own XMP metadata when it saves, so the Factur-X XMP entries are not written.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.Advanced
Imports PdfSharp.Pdf.IO

Namespace PDF
    Public Class InvoicePdfProcessor
        ''' <summary>Reads sourcePath (password, if any, opens it), embeds the descriptor's XML and writes targetPath.</summary>
        Public Shared Function SaveToPdfAsync(targetPath As String, version As ZUGFeRDVersion, invoiceProfile As Profile, format As ZUGFeRDFormats,
                                              sourcePath As String, descriptor As InvoiceDescriptor, Optional password As String = Nothing) As Task
            Return Task.Run(Sub()
                                Const fileName As String = "factur-x.xml"
                                Dim xml As New MemoryStream()
                                descriptor.Save(xml, version, invoiceProfile, format)
                                xml.Position = 0
                                Using pdf As PdfDocument = PdfReader.Open(sourcePath, password, PdfDocumentOpenMode.Modify)
                                    pdf.AddEmbeddedFile(fileName, xml)
                                    ' AddEmbeddedFile lists the file as (name, file specification) pairs in the name tree.
                                    Dim names As PdfArray = pdf.Internals.Catalog.Names.Elements.GetDictionary("/EmbeddedFiles").Elements.GetArray("/Names")
                                    Dim i As Integer = 0
                                    Do Until TypeOf names.Elements(i) Is PdfString AndAlso CType(names.Elements(i), PdfString).Value = fileName
                                        i += 2
                                    Loop
                                    Dim spec As PdfDictionary = CType(CType(names.Elements(i + 1), PdfReference).Value, PdfDictionary)
                                    spec.Elements("/AFRelationship") = New PdfName("/Alternative")
                                    spec.Elements.SetString("/Desc", "Factur-X/ZUGFeRD invoice")
                                    CType(CType(spec.Elements.GetDictionary("/EF").Elements("/F"), PdfReference).Value, PdfDictionary).Elements("/Subtype") = New PdfName("/text/xml")
                                    Dim af As New PdfArray(pdf)
                                    af.Elements.Add(names.Elements(i + 1))
                                    pdf.Internals.Catalog.Elements("/AF") = af
                                    pdf.Save(targetPath)
                                End Using
                            End Sub)
        End Function
    End Class
End Namespace
