Imports System.IO

''' <summary>
''' Renders an XML data file with an XSL-FO template to PDF through Apache FOP, as
''' frmMain.PrintWithFOP does: java -jar fop.jar -c fop.xconf, both resolved from the working
''' directory.
''' </summary>
Public Class XML2PDF

    Private ReadOnly _xsl As String
    Private ReadOnly _xml As String

    Public Sub New(xsl As String, xml As String)
        _xsl = xsl
        _xml = xml
    End Sub

    ''' <summary>
    ''' Writes zielVerzeichnis\[xml name].pdf and FOP's output to logVerzeichnis\[xml name].log.
    ''' Returns the PDF path, or "" when FOP can't be run or leaves no PDF or an empty one within
    ''' 30 seconds.
    ''' </summary>
    Public Function GeneratePDF(zielVerzeichnis As String, logVerzeichnis As String) As String
        Dim name As String = Path.GetFileNameWithoutExtension(_xml)
        Dim pdfFile As String = zielVerzeichnis & "\" & name & ".pdf"
        Dim ausgabe As String
        Try
            Directory.CreateDirectory(zielVerzeichnis)
            If File.Exists(pdfFile) Then File.Delete(pdfFile)
            Using fop As New Process
                fop.StartInfo.FileName = "java"
                fop.StartInfo.Arguments = ("-jar fop.jar -c fop.xconf -xsl """ & _xsl & """ -xml """ & _xml & """ -pdf """ & pdfFile & """").Replace("\", IO.Path.DirectorySeparatorChar)
                fop.StartInfo.UseShellExecute = False
                fop.StartInfo.CreateNoWindow = True
                fop.StartInfo.RedirectStandardError = True
                fop.Start()
                ' FOP reports on stderr; reading it to the end also waits for the process.
                Dim meldungen = fop.StandardError.ReadToEndAsync()
                fop.WaitForExit(30000)
                ausgabe = If(meldungen.Wait(1000), meldungen.Result, "")
            End Using
        Catch ex As Exception
            ausgabe = ex.Message
        End Try
        Try
            Directory.CreateDirectory(logVerzeichnis)
            File.WriteAllText(logVerzeichnis & "\" & name & ".log", ausgabe)
        Catch ex As Exception
        End Try
        If File.Exists(pdfFile) AndAlso FileLen(pdfFile) > 0 Then Return pdfFile
        Return ""
    End Function

End Class
